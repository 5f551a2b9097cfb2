''' <summary>
''' A form whose constructor only calls InitializeComponent to build its controls.
''' </summary>
Public Class frmResults

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
