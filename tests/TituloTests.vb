Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media
Imports Xunit

''' <summary>
''' The single frame that Partida runs on creation is enough to reach the title: an 800×600 back
''' buffer, GO and VerT set, the cursor on entry 1, and the music playing.
''' </summary>
Public Class TituloTests
    <Fact>
    Sub AbreEnElTituloConLaMusica()
        Using p As New Partida()
            Assert.Equal("Mii Kirby.  Ver. 1.0", p.Juego.Window.Title)
            Assert.Equal(800, p.Juego.GraphicsDevice.PresentationParameters.BackBufferWidth)
            Assert.Equal(600, p.Juego.GraphicsDevice.PresentationParameters.BackBufferHeight)
            Assert.True(p.Campo(Of Boolean)("GO"))
            Assert.True(p.Campo(Of Boolean)("VerT"))
            Assert.Equal(1, p.Campo(Of Integer)("MenuP"))
            Assert.Equal(MediaState.Playing, MediaPlayer.State)
        End Using
    End Sub
End Class
