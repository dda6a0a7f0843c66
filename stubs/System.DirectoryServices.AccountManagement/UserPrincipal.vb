' Stand-in for System.DirectoryServices.AccountManagement.UserPrincipal, which Mono does not ship.
' Only what the suite calls: UserPrincipal.Current.Sid (the user written beside the address in the
' RDP trust file). This machine keeps no Windows accounts, so the current user's security identifier
' is made from its Unix user id the way Samba maps Unix users, S-1-22-1-<uid>; the id is the real uid
' of /proc/self/status.
Imports System.IO
Imports System.Security.Principal

Public Class UserPrincipal

    Private ReadOnly VSid As SecurityIdentifier

    Private Sub New(ByVal VSidUsuario As SecurityIdentifier)
        VSid = VSidUsuario
    End Sub

    ''' <summary>O usuário com que o processo roda.</summary>
    Public Shared ReadOnly Property Current As UserPrincipal
        Get
            Dim VLinhaUid As String = File.ReadAllLines("/proc/self/status").First(Function(x) x.StartsWith("Uid:"))
            Dim VUid As String = VLinhaUid.Split({ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)(1)
            Return New UserPrincipal(New SecurityIdentifier("S-1-22-1-" & VUid))
        End Get
    End Property

    Public ReadOnly Property Sid As SecurityIdentifier
        Get
            Return VSid
        End Get
    End Property

End Class
