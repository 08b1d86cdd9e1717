Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Xunit

''' <summary>
''' Tests of the pickups, the star, flight and the Waddle Dee states, run on level 1 through Game1's
''' fields and its ItemE and ItemF arrays.
''' </summary>
Public Class ItemTests
    ''' <summary>Kirby onto item i of ItemE.</summary>
    Private Shared Sub Coge(p As Partida, i As Integer)
        Dim r As MKirby.Scroll = p.Item(Of MKirby.Scroll)("ItemE", i, "scroll")
        ' Kirby is placed 10 px up and left of the item's corner so that he overlaps it, and one
        ' frame is enough to take it.
        p.Kirby(r.x1 - 10, r.y1 - 10)
        Assert.False(p.Item(Of Boolean)("ItemE", i, "Vis"))
    End Sub

    <Fact>
    Sub CadaItemSeOcultaYDaSuEfecto()
        Using p As Partida = Partida.Jugando()
            ' Enemies 0 to 35 are all of level 1's 36, hidden so that no contact changes Salud
            ' between pickups.
            For n As Integer = 0 To 35
                p.Enemigo(n).Vis = False
            Next
            ' Starting from 50 shows both the gain and the cap: 50 → 70 with item 0, 100 with item
            ' 3, and item 4 leaves it at 100.
            p.Pon("Salud", 50)
            Coge(p, 0)                                       'Tipo 1: vida
            Assert.Equal(70, p.Campo(Of Integer)("Salud"))
            Coge(p, 1)                                       'Tipo 2: velocidad
            Assert.Equal(8.0F, p.Campo(Of Vector2)("Speed").X)
            ' Ti2 is set to 2 so that the speed effect ends within two frames and Speed.X drops
            ' back from 8 to 4.
            p.Pon("Ti2", 2)
            p.Frames(2)
            Assert.Equal(4.0F, p.Campo(Of Vector2)("Speed").X)
            Coge(p, 2)                                       'Tipo 3: estrella
            Assert.Equal(1, p.Campo(Of Integer)("NumES"))
            Coge(p, 3)                                       'Tipo 4: vida completa
            Assert.Equal(100, p.Campo(Of Integer)("Salud"))
            Coge(p, 4)                                       'Tipo 1 otra vez: no pasa de 100
            Assert.Equal(100, p.Campo(Of Integer)("Salud"))
        End Using
    End Sub

    <Fact>
    Sub LaEstrellaVenceAlEnemigoQueToca()
        Using p As Partida = Partida.Jugando()
            Dim mascara As MKirby.Animacion = p.Enemigo(5)
            ' Touching 50 px to the left of the enemy with no star leaves it visible. With one
            ' star it is beaten, and Salud stays 100.
            p.Kirby(mascara.PosTextura.X - 50, 530)
            Assert.True(mascara.Vis)
            p.Pon("NumES", 1)
            p.Kirby(mascara.PosTextura.X - 50, 530)
            Assert.False(mascara.Vis)
            Assert.Equal(100, p.Campo(Of Integer)("Salud"))
        End Using
    End Sub

    <Fact>
    Sub ElItemVolarDejaVolarMientrasDura()
        Using p As Partida = Partida.Jugando()
            Dim volar As MKirby.Scroll = p.Campo(Of MKirby.Scroll)("ItemScroll")
            p.Kirby(volar.x1, volar.y1)
            Assert.True(p.Campo(Of Boolean)("CIv"))
            ' Holding Up for 200 frames while CIv is set lifts Kirby to the top, where Pos1.Y
            ' stops at 0.
            p.Frames(200, Keys.Up)
            Assert.Equal(0.0F, p.Campo(Of Vector2)("Pos1").Y)
            ' With Ti1 at 2 the flight ends within two frames, and Ti1 is expected back at 6360.
            p.Pon("Ti1", 2)
            p.Frames(2)
            Assert.False(p.Campo(Of Boolean)("CIv"))
            Assert.Equal(6360, p.Campo(Of Integer)("Ti1"))

            ' ItemF element 1 grants flight as well and is hidden once it is taken.
            Dim f As MKirby.Scroll = p.Item(Of MKirby.Scroll)("ItemF", 1, "scroll")
            p.Kirby(f.x1, f.y1)
            Assert.True(p.Campo(Of Boolean)("CIv"))
            Assert.False(p.Item(Of Boolean)("ItemF", 1, "Vis"))
        End Using
    End Sub

    <Fact>
    Sub TocarUnWaddleDeePasaPorLosEstados1Y2()
        Using p As Partida = Partida.Jugando()
            p.Llama("CambiaNivel", 2)
            Dim waddle As MKirby.Animacion = p.Enemigo(0)
            ' Touching the Waddle Dee sets Estado 1 and tints Kirby red.
            p.Kirby(waddle.PosTextura.X, 530)
            Assert.Equal(1, p.Campo(Of Integer)("Estado"))
            Assert.Equal(Color.Red, p.Campo(Of Color)("KirbyColor"))
            p.Kirby(100, 530)
            ' Kirby is first moved away, then TemT is set to 1 so that the next frame moves Estado
            ' to 2 and Kirby back to white.
            p.Pon("TemT", 1)
            p.Frames(1)
            Assert.Equal(2, p.Campo(Of Integer)("Estado"))
            Assert.Equal(Color.White, p.Campo(Of Color)("KirbyColor"))
            p.Frames(150)
            ' Halfway through, the Waddle Dee is drawn with alpha below 255. After 300 frames
            ' Estado is 0 again and NumeroT has reached 2.
            Assert.True(p.Campo(Of Color)("WaddleDeeColor").A < 255)
            p.Frames(150)
            Assert.Equal(0, p.Campo(Of Integer)("Estado"))
            Assert.Equal(2, p.Campo(Of Integer)("NumeroT"))
        End Using
    End Sub
End Class
