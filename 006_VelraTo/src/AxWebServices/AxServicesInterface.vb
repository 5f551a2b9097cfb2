Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace AxWebServices

    ''' <summary>
    ''' SOAP client proxy of the document system's web services, beside its generated pieces
    ''' (Reference.vb, Reference.CompletedEventArgs.vb): only the operations the service calls (DeleteAxDoc,
    ''' MoveAxDoc). Url, Discover and Dispose come from SoapHttpClientProtocol.
    ''' </summary>
    <WebServiceBinding(Name:="AxServicesInterfaceSoap")>
    Partial Public Class AxServicesInterface
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Invoke finds the proxy method by the name given as its first argument and sends the
        ''' array as that method's parameters, in the same order. It returns the response parts as
        ''' an object array; element 0 is the operation's return value, which CStr turns into a
        ''' String.
        ''' </summary>
        <SoapDocumentMethod()>
        Public Function Login(ByVal userTicket As String, ByVal dataSource As String, ByVal userName As String, ByVal password As String, ByVal flags As Integer) As String
            Return CStr(Me.Invoke("Login", New Object() {userTicket, dataSource, userName, password, flags})(0))
        End Function

        ''' <summary>
        ''' Works like Login, but no user name or password is sent.
        ''' </summary>
        <SoapDocumentMethod()>
        Public Function WindowsLogin(ByVal userTicket As String, ByVal dataSource As String, ByVal flags As Integer) As String
            Return CStr(Me.Invoke("WindowsLogin", New Object() {userTicket, dataSource, flags})(0))
        End Function

        ''' <summary>
        ''' As a Sub, this drops whatever result array Invoke returns. A SOAP fault still reaches
        ''' the caller as an exception thrown by Invoke.
        ''' </summary>
        <SoapDocumentMethod()>
        Public Sub Logout(ByVal userTicket As String)
            Me.Invoke("Logout", New Object() {userTicket})
        End Sub

        <SoapDocumentMethod()>
        Public Sub DeleteDocument(ByVal userTicket As String, ByVal docPointer As String)
            Me.Invoke("DeleteDocument", New Object() {userTicket, docPointer})
        End Sub

        <SoapDocumentMethod()>
        Public Function GetDocumentRevisions(ByVal userTicket As String, ByVal docPointer As String) As String
            Return CStr(Me.Invoke("GetDocumentRevisions", New Object() {userTicket, docPointer})(0))
        End Function

        ''' <summary>
        ''' startPage and pageCount are sent as integers in the order given. The returned String is
        ''' passed on as the service sends it, with no parsing here.
        ''' </summary>
        <SoapDocumentMethod()>
        Public Function GetDocumentPageList(ByVal userTicket As String, ByVal docPointer As String, ByVal startPage As Integer, ByVal pageCount As Integer) As String
            Return CStr(Me.Invoke("GetDocumentPageList", New Object() {userTicket, docPointer, startPage, pageCount})(0))
        End Function

        <SoapDocumentMethod()>
        Public Function GetImageFile(ByVal userTicket As String, ByVal fileName As String) As String
            Return CStr(Me.Invoke("GetImageFile", New Object() {userTicket, fileName})(0))
        End Function
    End Class

End Namespace
