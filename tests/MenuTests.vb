Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media
Imports Xunit

''' <summary>
''' Tests of the title menu and the options screen. Pulsa holds each key for one frame and then
''' releases it for 20 frames, so each key counts as a separate press.
''' </summary>
Public Class MenuTests
    <Fact>
    Sub ElMenuPrincipalNoPasaDeSusExtremosYJugarEmpieza()
        Using p As New Partida()
            ' Three presses of Down stop at entry 3, the last one.
            p.Pulsa(Keys.Down, Keys.Down, Keys.Down)
            Assert.Equal(3, p.Campo(Of Integer)("MenuP"))
            ' Up held for 10 frames moves the cursor only once, so it moves per press and not per
            ' frame.
            p.Frames(10, Keys.Up)
            Assert.Equal(2, p.Campo(Of Integer)("MenuP"))
            ' Two more presses of Up stop at entry 1, and Enter there starts level 1.
            p.Pulsa(Keys.Up, Keys.Up, Keys.Enter)
            Assert.False(p.Campo(Of Boolean)("GO"))
            Assert.Equal(1, p.Campo(Of Integer)("NIVEL"))
        End Using
    End Sub

    <Fact>
    Sub SalirYEscTerminanElPrograma()
        ' Each way out, Down Down Enter on Salir or Escape alone, is tried on a fresh game.
        For Each teclas As Keys() In {New Keys() {Keys.Down, Keys.Down, Keys.Enter}, New Keys() {Keys.Escape}}
            Using p As New Partida()
                Dim sale As Boolean = False
                ' The lambda captures sale, so the assertion sees whether Exiting was raised.
                AddHandler p.Juego.Exiting, Sub() sale = True
                p.Pulsa(teclas)
                Assert.True(sale)
            End Using
        Next
    End Sub

    <Fact>
    Sub LasOpcionesCambianConEnterUnaVezPorPulsacion()
        Using p As New Partida()
            ' Down and then Enter on the title opens the options screen (GOo), with its cursor on
            ' 0.
            p.Pulsa(Keys.Down, Keys.Enter)
            Assert.True(p.Campo(Of Boolean)("GOo"))
            Assert.Equal(0, p.Campo(Of Integer)("MenuO"))

            p.Pulsa(Keys.Down)
            ' Enter held for 40 frames toggles the music only once. The 20 idle frames after it
            ' release the key before the state is read.
            p.Frames(40, Keys.Enter)
            p.Frames(20)
            Assert.Equal("OFF", p.Campo(Of String)("Mus"))
            Assert.Equal(MediaState.Stopped, MediaPlayer.State)
            p.Pulsa(Keys.Enter)
            Assert.Equal("ON", p.Campo(Of String)("Mus"))
            Assert.Equal(MediaState.Playing, MediaPlayer.State)

            p.Pulsa(Keys.Down, Keys.Enter)
            Assert.Equal("OFF", p.Campo(Of String)("Sfx"))
            p.Pulsa(Keys.Down, Keys.Enter)
            Assert.Equal("OFF", p.Campo(Of String)("Item"))
            ' Turning Item off hides ItemF element 0 and moves ItemScroll above the screen (y1
            ' below 0).
            Assert.False((p.Item(Of Boolean)("ItemF", 0, "Vis")))
            Assert.True(p.Campo(Of MKirby.Scroll)("ItemScroll").y1 < 0)

            p.Pulsa(Keys.Down, Keys.Enter)
            Assert.True(p.Campo(Of Boolean)("VerT"))
            ' VerT and VerA exclude each other: showing one turns the other off.
            Assert.False(p.Campo(Of Boolean)("VerA"))
            p.Pulsa(Keys.Down, Keys.Down, Keys.Enter)
            Assert.Equal(5, p.Campo(Of Integer)("MenuO"))
            Assert.True(p.Campo(Of Boolean)("VerA"))
            Assert.False(p.Campo(Of Boolean)("VerT"))

            ' Space leaves the options screen, clears VerA, and puts the title cursor back on
            ' entry 2.
            p.Pulsa(Keys.Space)
            Assert.False(p.Campo(Of Boolean)("GOo"))
            Assert.False(p.Campo(Of Boolean)("VerA"))
            Assert.Equal(2, p.Campo(Of Integer)("MenuP"))
        End Using
    End Sub
End Class
