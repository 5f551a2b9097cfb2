' Keeps the form's panel position fields and two running flags, builds the form in the
' constructor, and disposes the components field before handing disposal to the base form.
Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    Private intNextPanel As Integer = 1
    Private intBackPanel As Integer = 0
    Private intCurrentPanel As Integer = 0

    Private IsRunningMissingImages As Boolean = False
    Private IsRunningFileDateImporter As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components field is released only on an explicit dispose, not when the finalizer
        ' calls this with false.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
