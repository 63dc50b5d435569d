''' <summary>
''' Stand-in for WMPLib, the interop library of the Windows Media Player control (a Windows host
''' program that is not available here). There is no audio device: the player only keeps what the
''' game asks of it (the file URL, volume, loop mode and whether it is playing) so that a run can
''' see it. Only the members the game calls are here.
''' </summary>
Namespace Global.WMPLib
    Public Class WindowsMediaPlayer
        Public URL As String = ""
        Public ReadOnly settings As New IWMPSettings
        Public ReadOnly controls As New IWMPControls
    End Class

    Public Class IWMPSettings
        Public autoStart As Boolean = True
        ''' <summary>0 to 100.</summary>
        Public volume As Integer = 50
        ''' <summary>What setMode("loop", flag) was last given.</summary>
        Public LoopMode As Boolean
        Public Sub setMode(ByVal modeName As String, ByVal varfMode As Boolean)
            If modeName = "loop" Then LoopMode = varfMode
        End Sub
    End Class

    Public Class IWMPControls
        Public Playing As Boolean
        Public Sub play()
            Playing = True
        End Sub
        Public Sub [stop]()
            Playing = False
        End Sub
    End Class
End Namespace
