Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Xunit

''' <summary>
''' Tests of the level door and the final screen. Every field and method is named by a string that
''' Partida resolves by reflection on Game1, so a renamed field fails here at run time rather than
''' at compile time.
''' </summary>
Public Class FinalTests
    ''' <summary>Kirby at the door, with the stage at its end or not.</summary>
    Private Shared Sub ALaPuerta(p As Partida, final As Boolean)
        ' With STOP_f set by hand, the stage counts as scrolled to its end without playing the
        ' whole level through.
        p.Pon("STOP_f", final)
        Dim puerta As MKirby.Scroll = p.Campo(Of MKirby.Scroll)("PuertaScroll")
        ' Kirby goes onto the door's left edge at y 530, and Partida.Kirby runs the one frame in
        ' which the door is checked.
        p.Kirby(puerta.x1, 530)
    End Sub

    <Fact>
    Sub LaPuertaLlevaAlSiguienteNivelConSaludYEstrellas()
        Using p As Partida = Partida.Jugando()
            p.Pon("Salud", 60)
            p.Pon("NumES", 2)
            ALaPuerta(p, False)
            ' While STOP_f is False the door stays shut.
            Assert.False(p.Campo(Of Boolean)("CIp"))
            ALaPuerta(p, True)
            Assert.True(p.Campo(Of Boolean)("CIp"))
            ' CIp opens the door in one frame, and the level changes in the next.
            p.Frames(1)
            Assert.Equal(2, p.Campo(Of Integer)("NIVEL"))
            ' 42 enemies for level 2, the same count NivelTests expects, while health and stars
            ' carry over unchanged.
            Assert.Equal(42, p.Campo(Of Integer)("NumE"))
            Assert.Equal(60, p.Campo(Of Integer)("Salud"))
            Assert.Equal(2, p.Campo(Of Integer)("NumES"))
            Assert.False(p.Campo(Of Boolean)("CIp"))
            Assert.False(p.Campo(Of Boolean)("STOP_f"))
        End Using
    End Sub

    <Fact>
    Sub EnElNivel4LaPuertaEsperaAQueLaEstrellaVenzaAlBoss()
        Using p As Partida = Partida.Jugando()
            ' CambiaNivel is called directly, which skips levels 1 to 3.
            p.Llama("CambiaNivel", 4)
            ' The health is large enough that touching the boss cannot end the game during the
            ' test.
            p.Pon("Salud", 100000)
            ALaPuerta(p, True)
            ' In level 4 the door stays shut at the stage's end while the boss is still up.
            Assert.False(p.Campo(Of Boolean)("CIp"))

            Dim boss As MKirby.Animacion = p.Enemigo(90)
            p.Pon("NumES", 1)
            p.Kirby(boss.PosTextura.X - 50, 530)
            ' One star lowers SaludF below 200 but leaves the boss visible; only with SaludF at 1
            ' does the next touch hide it.
            Assert.True(p.Campo(Of Integer)("SaludF") < 200)
            Assert.True(boss.Vis)
            p.Pon("SaludF", 1)
            p.Kirby(boss.PosTextura.X - 50, 530)
            Assert.False(boss.Vis)

            ALaPuerta(p, True)
            p.Frames(1)
            ' Level 5 is the final screen, and it shows the mouse for its buttons.
            Assert.Equal(5, p.Campo(Of Integer)("NIVEL"))
            Assert.True(p.Juego.IsMouseVisible)
        End Using
    End Sub

    <Fact>
    Sub LosBotonesFinalesAbrenElCanalYVuelvenAlMenu()
        Dim registro As String = IO.Path.GetTempFileName()
        ' The temp file is named in XDG_OPEN_LOG before the game is created, and the test later
        ' reads what the button click leaves in it.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", registro)
        Using p As New Partida()
            p.Llama("CambiaNivel", 5)
            p.Frames(1)
            ' Clic holds the left button for exactly one frame, because cBoton.Clic is true only
            ' while the button is down.
            p.Clic(550, 480)                                   'btnCanal
            Assert.Equal(1, CInt(p.Campo(Of Object)("OpcionMenuFinal")))
            Dim espera As Integer = 0
            ' Polls at most 50 times × 100 ms = 5 s for the file to be written. The And operator
            ' evaluates both sides, so the file is read on every pass.
            While IO.File.ReadAllText(registro) = "" And espera < 50
                Threading.Thread.Sleep(100)
                espera += 1
            End While
            Assert.StartsWith("https://", IO.File.ReadAllText(registro))

            p.Clic(250, 480)                                   'btnMenu
            ' The menu button takes the game back to the title at level 1 and hides the mouse
            ' again.
            Assert.Equal(1, p.Campo(Of Integer)("NIVEL"))
            Assert.True(p.Campo(Of Boolean)("GO"))
            Assert.False(p.Juego.IsMouseVisible)
            p.Pulsa(Keys.Enter)
            Assert.False(p.Campo(Of Boolean)("GO"))
            ' Starting again gives level 1 its 36 enemies.
            Assert.Equal(36, p.Campo(Of Integer)("NumE"))
        End Using
    End Sub
End Class
