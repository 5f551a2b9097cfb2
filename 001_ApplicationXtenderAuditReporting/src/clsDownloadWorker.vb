' Downloads one HTTP resource to a local file synchronously. It reports each phase through
' StatusChanged and each chunk through ProgressChanged. Callers set the source, destination and
' optional referer, by constructor or property, and then call DownloadFile. DownloadFile moves the
' status from Connecting to Connected to Downloading, and ends in Completed or ErrorOccured. Size,
' Downloaded and Progress read the counters that DownloadFile updates. The setters refuse changes
' while a transfer is under way, so a worker can be reused once it has finished or failed.
Imports System.Net

Public Class clsDownloadWorker


    Public Enum DownLoadStatus
        Idle
        Connecting
        Connected
        Downloading
        Completed
        ErrorOccured
    End Enum


    ''' <summary>
    ''' Set from the response's ContentLength, which is -1 when the server sends no length.
    ''' </summary>
    Private _size As Long

    ''' <summary>
    ''' Bytes read so far. The first read assigns it rather than adding to it, so a reused worker
    ''' restarts its count from the first chunk.
    ''' </summary>
    Private mRead As Long
    Private _status As DownLoadStatus

    Private _errorDescription As String

    Private _sourceURL As String

    Private _destPath As String

    Private _referer As String
    Public Event StatusChanged(ByRef sender As clsDownloadWorker, ByVal OldStatus As DownLoadStatus, ByVal NewStatus As DownLoadStatus)
    Public Event ProgressChanged(ByRef sender As clsDownloadWorker)

    Public Sub New()
        _status = DownLoadStatus.Idle
    End Sub

    ''' <summary>
    ''' Status is not assigned here or in the three-argument overload, but an uninitialised field
    ''' holds the first enum member, Idle.
    ''' </summary>
    Public Sub New(ByVal sSourceURL As String, ByVal sDestPath As String)
        _sourceURL = sSourceURL
        _destPath = sDestPath
    End Sub

    Public Sub New(ByVal sSourceURL As String, ByVal sDestPath As String, ByVal sReferer As String)
        _sourceURL = sSourceURL
        _destPath = sDestPath
        _referer = sReferer
    End Sub

    Public Property SourceURL() As String
        Get
            Return _sourceURL
        End Get
        Set(ByVal Value As String)
            ' Changes are allowed in Idle, Completed and ErrorOccured, so a finished or failed
            ' worker can be pointed at a new URL.
            Select Case _status
                Case DownLoadStatus.Connecting, DownLoadStatus.Connected, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("SourceURL cannot be changed while download is in progress")
                Case Else
                    _sourceURL = Value
            End Select
        End Set
    End Property

    Public Property DestPath() As String
        Get
            Return _destPath
        End Get
        Set(ByVal Value As String)
            Select Case _status
                Case DownLoadStatus.Connecting, DownLoadStatus.Connected, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("Destination Path cannot be changed while download is in progress")
                Case Else
                    _destPath = Value
            End Select
        End Set
    End Property


    Public Property Referer() As String
        Get
            Return _referer
        End Get
        Set(ByVal Value As String)
            Select Case _status
                Case DownLoadStatus.Connecting, DownLoadStatus.Connected, DownLoadStatus.Downloading
                    Throw New InvalidOperationException("Referer cannot be changed while download is in progress")
                Case Else
                    _referer = Value
            End Select
        End Set
    End Property

    Public ReadOnly Property Status() As DownLoadStatus
        Get
            Return _status

        End Get
    End Property


    ''' <summary>
    ''' Fraction of the size read so far, e.g. 2048 of 8192 bytes gives 0.25. A zero or unknown (-1)
    ''' size returns 0 instead of dividing by zero or going negative.
    ''' </summary>
    Public ReadOnly Property Progress() As Double
        Get
            If _size <= 0 Then
                Return 0
            End If
            Return mRead / _size

        End Get
    End Property

    Public ReadOnly Property Size() As Long
        Get
            Return _size

        End Get
    End Property

    Public ReadOnly Property Downloaded() As Long
        Get
            Return mRead
        End Get
    End Property


    Public ReadOnly Property ErrorDescription() As String
        Get
            Return _errorDescription
        End Get
    End Property

    ''' <summary>
    ''' Handlers run synchronously on the thread calling DownloadFile, and the field is updated
    ''' before the event, so a handler reading Status sees the new value.
    ''' </summary>
    Private Sub ChangeStatus(ByVal NewStatus As DownLoadStatus)
        Dim OldStatus As DownLoadStatus

        OldStatus = _status
        _status = NewStatus
        RaiseEvent StatusChanged(Me, OldStatus, NewStatus)

    End Sub

    Public Sub DownloadFile()

        ' In VB a Nothing string compares equal to "", so an unset field is caught here too. These
        ' two checks throw to the caller, unlike every failure inside the Try.
        If _sourceURL = "" Then
            Throw New InvalidOperationException("No Source URL specified")
        End If

        If _destPath = "" Then
            Throw New InvalidOperationException("No Destination Path specified")
        End If




        Dim DataStream As IO.Stream = Nothing
        Dim fstr As IO.FileStream = Nothing

        Try
            ChangeStatus(DownLoadStatus.Connecting)

            Dim wReq As HttpWebRequest
            ' The result is implicitly converted to HttpWebRequest, so a URL scheme that yields
            ' another request type fails here and ends in ErrorOccured.
            wReq = WebRequest.Create(_sourceURL)
            If _referer <> "" Then
                wReq.Referer = _referer
            End If
            Dim wr As HttpWebResponse
            ' GetResponse throws for non-success HTTP status codes, which also lands in the Catch.
            wr = wReq.GetResponse()

            _size = wr.ContentLength
            ChangeStatus(DownLoadStatus.Connected)

            DataStream = wr.GetResponseStream()

            ' FileMode.Create truncates an existing file. The file is opened only after a response
            ' arrives, so a failed connection leaves an earlier file untouched.
            fstr = New IO.FileStream(_destPath, IO.FileMode.Create)

            ' VB array bounds are inclusive, so 4095 gives the 4096-byte buffer that the Read
            ' calls fill.
            Dim buffer(4095) As Byte
            Dim bytesRead As Integer
            ChangeStatus(DownLoadStatus.Downloading)

            bytesRead = DataStream.Read(buffer, 0, 4096)

            mRead = bytesRead

            Do While bytesRead > 0
                ' Raised before the chunk is written, with Downloaded already counting it; e.g.
                ' after two full chunks Downloaded is 8192.
                RaiseEvent ProgressChanged(Me)
                fstr.Write(buffer, 0, bytesRead)
                bytesRead = DataStream.Read(buffer, 0, 4096)

                mRead += bytesRead
            Loop

            DataStream.Close()
            fstr.Close()
            ChangeStatus(DownLoadStatus.Completed)

        Catch ex As Exception
            ' Set before the status change so StatusChanged handlers can read the message.
            _errorDescription = ex.Message
            ' Each close has its own Try: after a disk-full error fstr.Close flushes again and can
            ' throw, which must not skip the other close or the status change.
            Try
                If fstr IsNot Nothing Then fstr.Close()
            Catch
            End Try
            Try
                If DataStream IsNot Nothing Then DataStream.Close()
            Catch
            End Try
            ChangeStatus(DownLoadStatus.ErrorOccured)
        End Try


    End Sub

End Class
