Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Xunit

''' <summary>
''' Tests of scrolling, jumping, platforms, damage and game over, and of each level's enemies, run
''' on a game started from the title.
''' </summary>
Public Class NivelTests
    <Fact>
    Sub LaDerechaDesplazaElEscenarioConTodoHastaSuFinal()
        Using p As Partida = Partida.Jugando()
            For n As Integer = 0 To 20          'Sin las Mascara del suelo
                p.Enemigo(n).Vis = False
            Next
            Dim fondo As Scroll = p.Campo(Of MKirby.Scroll)("Desplaza")
            Dim plataforma As MKirby.Scroll = p.Campo(Of MKirby.Scroll())("Plataforma")(0)
            Dim enemigoX As Single = p.Enemigo(35).PosTextura.X
            Dim puertaX As Integer = p.Campo(Of MKirby.Scroll)("PuertaScroll").x1
            ' The stopwatch measures real time, because the flyer at index 35 keeps moving on its
            ' own while the scene scrolls.
            Dim reloj As Stopwatch = Stopwatch.StartNew()
            p.Frames(175, Keys.Right)
            ' For example, 1400 ms gives 10 × (1400 / 140 + 1) = 110 px of allowed drift.
            Dim vuelo As Single = 10 * CSng(reloj.ElapsedMilliseconds / 140 + 1)    'Lo que el Bronto pudo volar solo
            ' Kirby stops at x 400; after that, the scene moves instead of him.
            Assert.Equal(400.0F, p.Campo(Of Vector2)("Pos1").X)
            ' paso is how far layer 0 has shifted, made positive, and the platform at x 300, the
            ' door and the flyer must all have shifted by that same amount.
            Dim paso As Single = -fondo.MoverX(0).X
            Assert.True(paso > 0)
            Assert.Equal(300 - paso, plataforma.x1)
            Assert.Equal(puertaX - paso, p.Campo(Of MKirby.Scroll)("PuertaScroll").x1)
            Assert.InRange(p.Enemigo(35).PosTextura.X, enemigoX - paso - vuelo, enemigoX - paso + vuelo)
            Assert.False(p.Campo(Of Boolean)("STOP_f"))

            ' The loop runs at most 2300 more frames and leaves as soon as STOP_f marks the end of
            ' the stage.
            For i As Integer = 1 To 2300
                If p.Campo(Of Boolean)("STOP_f") Then Exit For
                p.Frames(1, Keys.Right)
            Next
            ' Once the stage has ended, MoverX(11) is expected to give no movement.
            Assert.Equal(0.0F, fondo.MoverX(11).X)
            p.Frames(10, Keys.Right)
            ' After the end, Kirby walks past 400 again: 10 frames at a speed of 4 take him from
            ' 400 to 440.
            Assert.Equal(440.0F, p.Campo(Of Vector2)("Pos1").X)
        End Using
    End Sub

    <Fact>
    Sub ArribaSaltaYCaeAlSueloOSobreUnaPlataforma()
        Using p As Partida = Partida.Jugando()
            ' One frame of Up starts the jump, and 60 frames bring him back down to the ground at
            ' y 530.
            p.Frames(1, Keys.Up)
            Assert.True(p.Campo(Of Boolean)("Salto"))
            Assert.True(p.Campo(Of Vector2)("Pos1").Y < 530)
            p.Frames(60)
            Assert.False(p.Campo(Of Boolean)("Salto"))
            Assert.Equal(530.0F, p.Campo(Of Vector2)("Pos1").Y)

            p.Kirby(320, 300)                      'Plataforma 0: x 300, y 440
            ' Dropped from y 300 onto platform 0, Kirby comes to rest at y 400 and SWCP element 0
            ' marks that he stands on it.
            p.Frames(40)
            Assert.True(p.Campo(Of Boolean())("SWCP")(0))
            Assert.Equal(400.0F, p.Campo(Of Vector2)("Pos1").Y)
            ' Walking left off the platform clears SWCP element 0, and he falls back to 530.
            p.Frames(40, Keys.Left)                'Se sale por la izquierda y cae
            Assert.False(p.Campo(Of Boolean())("SWCP")(0))
            Assert.Equal(530.0F, p.Campo(Of Vector2)("Pos1").Y)
        End Using
    End Sub

    <Fact>
    Sub UnEnemigoQuitaSaludHastaGameOverYF1VuelveAlTitulo()
        Using p As Partida = Partida.Jugando()
            Dim mascara As MKirby.Animacion = p.Enemigo(0)
            Assert.Equal(510.0F, mascara.PosTextura.Y)
            p.Kirby(mascara.PosTextura.X, 530)
            Assert.True(p.Campo(Of Integer)("Salud") < 100)
            ' The health bar is 2 px wide per point of health; for example, 80 health gives a
            ' width of 160.
            Assert.Equal(p.Campo(Of Integer)("Salud") * 2, p.Campo(Of Rectangle)("rectSalud").Width)
            ' With Salud at 1, one more touch sets MK, the game-over state.
            p.Pon("Salud", 1)
            p.Kirby(mascara.PosTextura.X, 530)
            Assert.True(p.Campo(Of Boolean)("MK"))
            Dim x As Single = mascara.PosTextura.X
            ' While MK is set the game is halted, so even with Right held the enemy does not move.
            p.Frames(30, Keys.Right)               'El juego se para
            Assert.Equal(x, mascara.PosTextura.X)

            ' NumES is set to 3 only to show that F1 resets it to 0 along with Salud and MK.
            p.Pon("NumES", 3)
            p.Pulsa(Keys.F1)
            Assert.True(p.Campo(Of Boolean)("GO"))
            Assert.Equal(100, p.Campo(Of Integer)("Salud"))
            Assert.Equal(0, p.Campo(Of Integer)("NumES"))
            Assert.False(p.Campo(Of Boolean)("MK"))
            p.Pulsa(Keys.Enter)
            Assert.False(p.Campo(Of Boolean)("GO"))
            ' Enter starts again with Kirby back at x 100.
            Assert.Equal(100.0F, p.Campo(Of Vector2)("Pos1").X)
        End Using
    End Sub

    <Fact>
    Sub CadaNivelTieneSusEnemigosYElCuartoSuBoss()
        Using p As Partida = Partida.Jugando()
            Dim malote As Texture2D() = p.Campo(Of Texture2D())("Malote")
            ' Each row holds the level, its enemy count, the index of a walker and the index of a
            ' flyer.
            For Each nivel As Integer() In {New Integer() {2, 42, 0, 30}, New Integer() {3, 43, 17, 34}, New Integer() {4, 91, 55, 29}}
                p.Llama("CambiaNivel", nivel(0))
                Assert.Equal(nivel(1), p.Campo(Of Integer)("NumE"))
                Dim caminante As MKirby.Animacion = p.Enemigo(nivel(2))
                Assert.Equal(0.0F, caminante.Speed.Y)
                ' Walkers stand on the ground with their bottom at 570, and flyers move on both
                ' axes above 530.
                Assert.Equal(570, caminante.Rectangulo.Bottom)
                Dim volador As MKirby.Animacion = p.Enemigo(nivel(3))
                Assert.NotEqual(0.0F, volador.Speed.Y)
                Assert.NotEqual(0.0F, volador.Speed.X)
                Assert.True(volador.Rectangulo.Bottom < 530)
            Next
            ' Enemy 90 is level 4's boss, loaded from an image under Imagenes\Boss and placed at y
            ' 450.
            Assert.StartsWith("Imagenes\Boss", malote(90).Name)
            Assert.Equal(450.0F, p.Enemigo(90).PosTextura.Y)
        End Using
    End Sub
End Class
