' Stand-in for one member of the Visual Basic run-time under Mono: My.Computer.Audio.Play(Byte(),
' AudioPlayMode). The run-time's own closes its stream before Mono's SoundPlayer reads it; this one
' loads the sound before it plays.
Namespace My
    Partial Friend Class MyComputer
        Private ReadOnly _audio As New AudioStandIn

        Public Shadows ReadOnly Property Audio As AudioStandIn
            Get
                Return _audio
            End Get
        End Property
    End Class

    Friend Class AudioStandIn
        Public Sub Play(data As Byte(), playMode As AudioPlayMode)
            Dim player As New System.Media.SoundPlayer(New IO.MemoryStream(data))
            player.Load()
            Select Case playMode
                Case AudioPlayMode.WaitToComplete : player.PlaySync()
                Case AudioPlayMode.BackgroundLoop : player.PlayLooping()
                Case Else : player.Play()
            End Select
        End Sub
    End Class
End Namespace
