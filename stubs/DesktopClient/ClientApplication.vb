' Stand-in for the document system's desktop client (a host program that can't be had here): the
' automation object behind the ProgId that part 001 hands to CreateObject / GetObject, with the
' members it calls through part 003's interfaces. Logon signs in whoever calls; UIAppls hands out
' any application asked for by name, and OpenDocument records "application:docid" in Opened (it
' shows no document), where a caller can read it.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("ApplicationXtender.Application")>
Public Class ClientApplication
    Implements AEX32.Application, AEX32.UIAppls

    Public Shared ReadOnly Opened As New List(Of String)
    Private SignedIn As Boolean

    Public Property Visible As Boolean Implements AEX32.Application.Visible

    Public Sub Logon(userName As String, password As String) Implements AEX32.Application.Logon
        SignedIn = True
    End Sub

    Public ReadOnly Property LoggedIn As Boolean Implements AEX32.Application.LoggedIn
        Get
            Return SignedIn
        End Get
    End Property

    Public ReadOnly Property UIAppls As AEX32.UIAppls Implements AEX32.Application.UIAppls
        Get
            Return Me
        End Get
    End Property

    Public Function Item(index As Object) As AEX32.UIAppl Implements AEX32.UIAppls.Item
        Return New ClientAppl With {.Name = CStr(index)}
    End Function

    Private Class ClientAppl
        Implements AEX32.UIAppl
        Public Name As String
        Public Sub OpenDocument(docId As Integer) Implements AEX32.UIAppl.OpenDocument
            Opened.Add(Name & ":" & docId)
        End Sub
    End Class
End Class
