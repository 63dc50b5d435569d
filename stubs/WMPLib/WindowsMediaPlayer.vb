Namespace Global.WMPLib
    Public Class WindowsMediaPlayer
        Public URL As String
        Public settings As Object
        Public controls As Object
    End Class
End Namespace
