''' <summary>
''' A wave sound, such as an embedded .wav resource. It plays only while Con.SoundOn is set.
''' </summary>
Public Class Sound
    Private Player As System.Media.SoundPlayer

    Public Sub New(ByVal Wave As IO.Stream)
        Player = New System.Media.SoundPlayer(Wave)
    End Sub

    Public Sub Play()
        If Con.SoundOn Then Player.Play()
    End Sub
End Class
