' Lists the installed printer drivers and reads the default printer's name. RetornarDrivers relies
' on GetDrivers, which calls EnumPrinterDrivers twice: first with no buffer to learn the required
' size, then with a buffer of that size. It then reads the returned DRIVER_INFO_2 records in
' sequence and frees the buffer. Only NomeDriver is filled in the objects it returns.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class PrintersData
#Region "Api"

    Private Declare Auto Function EnumPrinterDrivers Lib "winspool.drv" (ByVal pName As String, ByVal pEnvironment As String,
                                                                             ByVal level As UInt32, ByVal pDriverInfo As IntPtr,
                                                                             ByVal cdBuf As UInt32, ByRef pcbNeeded As UInt32, 'mark as ByRef
                                                                             ByRef pcReturned As UInt32) As Integer

#End Region
#Region "Props"
    Public Property Nome As String

    Public Property Padrao As Boolean

    Public Property NomeDriver As String

#End Region
#Region "Metodos"
    Public Shared Function RetornarDrivers() As List(Of PrintersData)
        Return (From query In GetDrivers(2) Select New PrintersData With {
                                                                        .NomeDriver = query.pName
                                                                        }).ToList()
    End Function

    ''' <summary>
    ''' A new PrinterSettings names the default printer; if creating or reading it throws, an empty
    ''' string is returned instead.
    ''' </summary>
    Public Shared Function RetornarImpressoraPadrao() As String
        Dim retorno As String
        Try
            Dim p As New System.Drawing.Printing.PrinterSettings
            retorno = p.PrinterName
        Catch ex As Exception
            retorno = String.Empty
        End Try

        Return retorno
    End Function

    Private Shared Function GetDrivers(ByVal level As UInt32) As IEnumerable(Of DRIVER_INFO_2)
        Dim drivers As New List(Of DRIVER_INFO_2)()
        Dim pcbNeeded As UInt32 = 0
        Dim pcReturned As UInt32 = 0

        ' The sizing call must fail. Any error other than 122 is thrown, while 122 leaves the
        ' required byte count in pcbNeeded.
        If EnumPrinterDrivers(Nothing, Nothing, 2, IntPtr.Zero, 0, pcbNeeded, pcReturned) Then
            Throw New ApplicationException("EnumPrinters should fail!")
        End If
        Dim lastWin32Error As Integer = Marshal.GetLastWin32Error()
        If lastWin32Error <> 122 Then
            Throw New Win32Exception(lastWin32Error)
        End If
        Dim pAddr As IntPtr = Marshal.AllocHGlobal(CType(pcbNeeded, IntPtr))
        Try

            ' pcbNeeded serves as both the buffer size and the output size; a zero return becomes
            ' a Win32Exception.
            If (0 = EnumPrinterDrivers(Nothing, Nothing, level, pAddr, pcbNeeded, pcbNeeded, pcReturned)) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())

            End If
            Dim printerInfoType As Type = GetType(DRIVER_INFO_2)
            Dim currentAddr As IntPtr = pAddr
            Dim structSize As Integer = Marshal.SizeOf(printerInfoType)

            ' The records sit back to back, so the address advances by the struct size each time.
            ' PtrToStructure copies the strings into managed strings, so the records stay valid
            ' after the buffer is freed.
            For index As UInt32 = 0 To pcReturned - 1
                Dim PrinterDriver As DRIVER_INFO_2 = CType(Marshal.PtrToStructure(currentAddr, printerInfoType), DRIVER_INFO_2)

                currentAddr += structSize

                drivers.Add(PrinterDriver)

            Next
        Finally

            Marshal.FreeHGlobal(pAddr)

        End Try


        Return drivers
    End Function
#End Region

    ''' <summary>
    ''' Mirrors the native level-2 driver record; RetornarDrivers reads only pName.
    ''' </summary>
    Private Structure DRIVER_INFO_2
        Public cVersion As UInt32
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pName As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pEnvironment As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pDriverPath As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pDataFile As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pConfigFile As String
    End Structure
End Class
