''' <summary>
''' Program-wide shared instances of the log controller and ClasseFunctions, created once.
''' </summary>
Public Module MdlVariaveis
    Public ObjControleLogs As New ClasseControleDeLogs
    Public ObjFunctions As New ClasseFunctions("991239592992663748RSBNORTONDN1001")
End Module
