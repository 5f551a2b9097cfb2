Imports System.IO

''' <summary>
''' Loads the stand-in database (stubs/db/load.sh) into the MariaDB that .ci/run started, under a
''' name of the test's own, and gives the profile's connection string as part 001 builds it.
''' </summary>
Public Module StandInDb
    ''' <summary>
    ''' Walks up from the test assembly's base directory, one parent per pass, until it reaches the
    ''' directory that holds stubs/db/load.sh, and returns that directory.
    ''' </summary>
    Public Function RepoRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "stubs", "db", "load.sh"))
            ' BaseDirectory ends in a separator, so it is trimmed first; otherwise
            ' GetDirectoryName of /r/t/bin/ gives /r/t/bin and the loop never moves up.
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Public Sub Load(ByVal db As String)
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(RepoRoot(), "stubs", "db", "load.sh") & """ " & db) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            ' Standard error is read to its end before WaitForExit, and on a nonzero exit code its
            ' text becomes the exception message.
            Dim err As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("load.sh failed: " & err)
        End Using
    End Sub

    ''' <summary>
    ''' Only the password and the database vary; Open uses the default password, and a test passes
    ''' another one to build a profile that fails to log in.
    ''' </summary>
    Public Function ConString(ByVal db As String, Optional ByVal password As String = "axar-stand-in") As String
        Return "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Use Procedure for Prepare=1;Auto Translate=True;Packet Size=4096;Workstation ID=TEST;Use Encryption for Data=False;Tag with column collation when possible=False;User Id=axar;PASSWORD=" & password & ";DATABASE=" & db
    End Function

    Public Function Open(ByVal db As String) As ADODB.Connection
        Dim cn As New ADODB.Connection
        cn.Open(ConString(db))
        Return cn
    End Function

    Public Function Scalar(ByVal cn As ADODB.Connection, ByVal sql As String) As Object
        Dim rs As ADODB.Recordset = cn.Execute(sql)
        Dim v As Object = rs.Fields(0).Value
        rs.Close()
        Return v
    End Function
End Module
