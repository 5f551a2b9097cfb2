' Stand-in for clsImpersonate (Windows logon impersonation, LogonUser/WindowsIdentity.Impersonate),
' shared by parts 001 and 006 as a linked file. Windows impersonation can't be had under Mono on
' this machine, so this plain stand-in keeps the account it is given and lets the code run on as
' the current user: BeginImpersonation and EndImpersonation change no identity.
Public Class clsImpersonate
    Private ReadOnly _user As String
    Private ReadOnly _domain As String
    Private _active As Boolean

    Public Sub New(ByVal UserName As String, ByVal Password As String, Optional ByVal Domain As String = "")
        _user = UserName
        _domain = Domain
    End Sub

    Public Sub BeginImpersonation()
        _active = True
    End Sub

    Public Sub EndImpersonation()
        _active = False
    End Sub
End Class
