''' <summary>
''' The common helpers that ScriptEngine imports as ImageMentor.modCommon. The module stays in this
''' namespace: a namespace named ImageMentor in this assembly would hide the ImageMentor alias that
''' VB scripts compile with (CompileScript).
''' </summary>
Friend Module modCommon
    Friend Function FileExists(ByVal Filename As String) As Boolean
        Return System.IO.File.Exists(Filename)
    End Function
End Module
