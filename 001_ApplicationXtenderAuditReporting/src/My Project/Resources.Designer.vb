Namespace My.Resources
    ' The program's images: blank placeholders (the original images are not part of the sources).
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(16, 16)
        End Function
        Friend ReadOnly Property add As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property back As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property clock_edit As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property cog_add As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property cog_delete As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property cog_edit As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property csv3 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property database_gear As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete_folder3 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property down As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property find As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property folder1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property folder_explore As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property page As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property page_go As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property red_x As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property refresh1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property report As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property up As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
