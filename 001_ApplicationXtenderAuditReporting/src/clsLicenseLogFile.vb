' Reads a text log line by line into LineItem records. Each line is first tried against the entry
' pattern. A line that fails is tried against the date pattern, and a match there changes the date
' that later entries are stamped with. That date starts as the file's creation date. Entry times
' are rounded down to ten-minute buckets and joined to the current date. A line that throws while
' parsing is reported in a message box and skipped, so the rest of the file is still read.
Imports System.Text.RegularExpressions

Public Class clsLicenseLogFile
    Public Structure LineItem

        Public TimeStamp As DateTime
        Public Service As String
        Public Type As String
        Public License As String
        Public Details As String

    End Structure

#Region "Expressions"

    ''' <summary>
    ''' Matches a time, a service word in parentheses, a type word with a colon, a quoted license
    ''' word, and then any trailing text as details.
    ''' </summary>
    Private Const msRE_ParseLines As String = _
                "(?<Time>\d{1,2}:\w?\d{1,2}:\w?\d{1,2})\s+" & _
                "\((?<Service>\w*)\)\s+(?<Type>\w+)\:\s*" & _
                "\""(?<License>\w+)\""\s+(?<Details>.*)"

    ''' <summary>
    ''' Matches a time, a service in parentheses and a type word followed by a m/d/yy or m/d/yyyy
    ''' date. Having no colon or quoted license is what separates it from entry lines.
    ''' </summary>
    Private Const msRE_ParseDate As String = _
                    "(?<Time>\d{1,2}:\w?\d{1,2}:\w?\d{1,2})\s+" & _
                    "\((?<Service>\w*)\)\s+(?<Type>\w+)\s*" & _
                    "(?<Date>\d{1,2}/\d{1,2}/(?:\d{4}|\d{2}))"

#End Region

#Region "Functions"

    Public Function ParseLogFile(ByVal Filename As String) As LineItem()
        Const ROUND_TO As Integer = 10

        Dim Output As New Generic.List(Of LineItem)
        Dim Line As System.IO.StreamReader
        Dim LineText As String
        Dim RE_Parse As Regex
        Dim RE_Date As Regex
        Dim CurrItem As LineItem
        Dim Matches As Match
        Dim LineNum As Integer
        Dim FileTime As String
        Dim FileDate As Date = Nothing
        Dim sRoundedTime As String = ""
        Dim dTime As Date
        Dim FileCreatedInfo As System.IO.FileInfo

        ' need to get the date of the file in order to 
        ' enter it is values in the log with seen only time
        ' stamps but don't know if it is current, yesterday,
        'ect.

        FileCreatedInfo = New System.IO.FileInfo(Filename)
        FileDate = FileCreatedInfo.CreationTime.Date

        FileCreatedInfo = Nothing

        RE_Parse = New Regex(msRE_ParseLines)
        RE_Date = New Regex(msRE_ParseDate)
        LineNum = 1


        Line = New System.IO.StreamReader(Filename)
        Try
            ' Go to the end
            Do While Not Line.EndOfStream

                ' get the next line
                LineText = Line.ReadLine()


                Try
                    Matches = RE_Parse.Match(LineText)

                    If Not Matches.Success Then

                        ' try to parse the date and save
                        Matches = RE_Date.Match(LineText)

                        If Matches.Success Then
                            FileDate = Date.Parse(Matches.Groups("Date").Value)
                        End If

                    Else


                        ' parse the time
                        CurrItem = New LineItem
                        dTime = Date.Parse(Matches.Groups("Time").Value)
                        ' Minutes are floored to a multiple of ROUND_TO: 14:37 gives Floor(3.7)*10
                        ' = 30, so "14:30", while minutes 0 to 9 give "14:0".
                        sRoundedTime = dTime.Hour.ToString & ":" & Math.Floor(dTime.Minute / ROUND_TO) * ROUND_TO

                        CurrItem.TimeStamp = Date.Parse(FileDate & " " & sRoundedTime)
                        CurrItem.Service = Matches.Groups("Service").Value
                        CurrItem.Type = Matches.Groups("Type").Value
                        CurrItem.License = Matches.Groups("License").Value
                        CurrItem.Details = Matches.Groups("Details").Value

                        Output.Add(CurrItem)

                    End If

                Catch ex As Exception
                    MsgBox("Error parsing line " & LineNum.ToString("#,##0") & " - Error: " & ex.Message & ". Read Date: [" & dTime.ToString & "], Parsed To: [" & FileDate.ToString & " " & sRoundedTime & "]")

                End Try

                LineNum += 1

            Loop

            Line.Close()

        Finally
            ' Runs even when reading throws, so the file handle is released on every path.
            If Line IsNot Nothing Then
                Line.Dispose()
            End If

        End Try

        Return Output.ToArray

    End Function

#End Region

End Class
