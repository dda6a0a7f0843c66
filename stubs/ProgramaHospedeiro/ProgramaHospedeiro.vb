' Stand-in for the host programs the suite starts by path and that can't be had here
' (ts\SumatraPDF.exe, gg\gg-client.exe, virtual-printer.exe): copied under each of those names,
' it records its own name and arguments in the stand-in log (stdout stays silent: it may be a native-messaging channel).
Imports System.IO

Module ProgramaHospedeiro
    Sub Main(ByVal args As String())
        Dim VLog As String = Environment.GetEnvironmentVariable("STANDIN_LOG")
        If String.IsNullOrEmpty(VLog) Then VLog = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "standins.log")
        Dim VLinha As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location) &
            " " & String.Join(" ", args.Select(Function(a) If(a.Contains(" "), """" & a & """", a)))
        File.AppendAllText(VLog, VLinha & Environment.NewLine)
    End Sub
End Module
