Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Media

Public Class Game1
    Inherits Game

    Enum MenuFinal
        Seleccion
        CanalYoutube
    End Enum

    ''' <summary>
    ''' On level 5, Seleccion keeps btnCanal on screen.
    ''' </summary>
    Dim OpcionMenuFinal As MenuFinal

    Dim WithEvents graphics As GraphicsDeviceManager
    Dim WithEvents spriteBatch As SpriteBatch

    ''' <summary>
    ''' True shows the title menu, False the running level; level 5 ignores it.
    ''' </summary>
    Dim GO As Boolean = True   'global para ocultar todo
    Dim GOo As Boolean = False     'PARA VER MENU OPCIONES
    Dim MenuP, MenuO As Integer     'Cual opcion menu está seleccionada (principal y las de opciones)
    Dim SWTeclaD, SWTeclaU As Boolean    'Cuando se puede apretar una sola vez la tecla para que se mueva el cursor menu principal
    Dim SWTeclaD2, SWTeclaU2 As Boolean            'Menu Opciones
    Dim Mus As String = "ON"   'Para gestionar opciones de menú
    Dim Sfx As String = "ON"
    Dim Item As String = "ON"
    Dim delay As Integer            'Para el sistema delay si se pulsa la misma tecla muy rápida en menú opciones
    Dim FondoT, FondoA As Texture2D          'TITULO CARGA FONDO
    Dim VerT, VerA As Boolean          'Determina si entra fondo titulo, entra con valor en Cargar Fondos
    Dim AnchoF, AltoF As Integer            'Ancho y Alto Fondo, con valor en cargar Fondos
    Dim FondoP As Texture2D          'FONDO PRINCIPAL
    Dim Fondo1, Fondo2 As Texture2D            'FONDOS SEGUNDO PLANO
    Dim Desplaza As Scroll
    Dim NIVEL As Integer = 1         'va desde 1 a 5
    Dim STOP_f As Boolean         'Detecta si ha llegado al final del escenario
    Dim Player1 As Animacion       'Variables player1
    Dim rectPlayer1 As Rectangle
    Dim texturaPlayer1() As Color
    Dim Textura1 As Texture2D                 'Textura player 1   (animación)
    Dim Pos1 As Vector2
    Dim Speed As Vector2
    Dim Salto As Boolean
    Dim MV As Byte             'Movimiento FRECUENCIA para player1 (MV) = 1; WaddleDee (MV) = 2; Bouncy (MV) = 3 ...
    Dim KirbyColor As Color       'Color que van cambiando Kirby
    Dim MK As Boolean             'Para detectar si Kirby ha muerto (GAME OVER)
    Dim WaddleDee As Animacion            'Enemigo WaddleDee (también auxiliar de Kirby)
    Dim rectWaddleDee As Rectangle                        'Estado "walking"
    Dim Textura2 As Texture2D                                     'También estado de Kirby "walking" y "falling"
    Dim Estado As Integer                    'Trabajan como si fueran variables globales: 0=rodando como canica / 1=caminando (Walking) / 2=Delante el WaddleDee (Falling)
    Dim Texto As Texture2D         'Texto Melh! (Waddle Dee)
    Dim NumeroT As Integer                'Número de transformaciones
    Dim TemT As Integer           'TIEMPO TEXTO (TexT)
    Dim Estrella As Texture2D           'Estrella Bonus de Kirby
    Dim rectEstrella As Rectangle
    Dim texturaEstrella() As Color
    Dim EstrellaColor As Color      'Color estrella
    Dim TiEC As Integer

    Dim LogoEs As Texture2D           'Logo estrella que aparece arriba menú barra
    Dim NumES As Integer          'Número estrellas cogidas por Kirby

    Dim ItemVolar As Texture2D
    Dim rectItemVolar As Rectangle
    Dim texturaItemVolar() As Color
    Dim CIv As Boolean            'Control Item Volar
    Dim LogoIv As Texture2D           'Logo Item Volar
    Dim Ti1, Ti2 As Integer          ' Tiempo Item 1

    Dim Puerta As Texture2D       'Textura Puerta Meta Final
    Dim rectPuerta As Rectangle
    Dim CIp As Boolean            'Control Puerta (para nivel 5 boss)
    Dim ItemScroll, PuertaScroll As Scroll    'Scroll de items varios
    Const NumS As Short = 9            'Número items simples max posibles en pantalla  (Vida / Velocidad)
    Const NumF As Short = 3            'Número items volar que Kirby puede ir cogiendo  (Ojos d)
    ''' <summary>
    ''' A Structure: a local copy of an element is independent of the array, so edits must go
    ''' through ItemE(i) or ItemF(f) directly.
    ''' </summary>
    Private Structure ItemVarios
        Dim Text As Texture2D         'Textura items puntos
        Dim Tipo As Short              'Tipo (1 - 4)
        Dim rect As Rectangle        'Rectangulos items puntos
        Dim texturaC() As Color         'Textura Colores
        Dim scroll As Scroll         'Scroll items
        Dim Vis As Boolean          'VISIBLE item
    End Structure
    ''' <summary>
    ''' The NumS - 1 bound gives exactly NumS slots, 9 here, and 3 for ItemF.
    ''' </summary>
    Dim ItemE(NumS - 1) As ItemVarios        'Array items
    Dim ItemF(NumF - 1) As ItemVarios        'Array items


    Dim NumP As Integer = 27                 'Número de Objetos Plataforma a utilizar en escena.
    Dim TexturaPlataf As Texture2D                  'Textura
    Dim SWCP(49) As Boolean                         'Booleano Control Plataformas (True = Kirby pisando plataforma)
    ''' <summary>
    ''' Fixed bound 49 gives 50 slots, so NumP must not exceed 50.
    ''' </summary>
    Dim Plataforma(49) As Scroll                    'Rectangulo Texturas -Max- (Limite de Plataformas a utilizar por Nivel)

    Dim NumE As Integer = 36                  'Número de Enemigos a utilizar en escena.
    ''' <summary>
    ''' Sized once from NumE's start value: 36 + 55 gives bounds 0 to 91, 92 slots. Later changes to
    ''' NumE do not resize these arrays, so NumE must stay at or below 92; level 4 reaches slot 90.
    ''' </summary>
    Dim Enemigos(NumE + 55) As Animacion            'Array Enemigos dinámico. 50 más de máximos a utilizar por nivel de enemigos (90 max / Final Boss) + (50 plataforma)   
    Dim rectEnemigos(NumE + 55) As Rectangle            'Array Rectangulos Enemigos dinámico.
    Dim Malote(NumE + 55) As Texture2D              'Array Texturas Enemigos dinámico

    Dim TexturaLogoV, TexturaSaludR, TexturaSaludA As Texture2D           'Texturas barra salud
    Dim rectSalud As Rectangle
    Dim Salud As Integer          'Dependiendo del Nivel la salud varia (facil = 100 / Normal = 80 / Dificil = 60)

    Dim TexturaLogoEF, TexturaSaludRF, TexturaSaludAF As Texture2D           'Texturas barra salud final
    Dim rectSaludF As Rectangle
    Dim SaludF As Integer                                'Barra Final


    Dim WaddleDeeColor As Color    'Color GoodBye Waddle Dee, y su tiempo aparición
    Dim TiF As Integer

    Dim btnMenu As cBoton         'Botones 
    Dim btnCanal As cBoton


    Dim Fuente1, Fuente2 As SpriteFont                      'Fuente y Tamaño
    Dim Cancion As Song                                   'Música del videojuego
    ''' <summary>
    ''' Bound 11 gives 12 slots, 0 to 11.
    ''' </summary>
    Dim Sonido() As SoundEffect = New SoundEffect(11) {}       'Array de efectos de sonido (se puede añadir más sonidos fácilmente - Max 12)
    Public Sub New()
        graphics = New GraphicsDeviceManager(Me)

        ' The hard-coded positions in Draw assume this 800 x 600 size.
        AnchoF = 800
        AltoF = 600
        ' Resolución de teléfono PC    1280 x 720
        graphics.PreferredBackBufferWidth = AnchoF
        ' The preferred sizes set here take effect when the device is created as the game starts.
        graphics.PreferredBackBufferHeight = AltoF              'grande - 800 x 600   portable - 640 x 480

        Window.Title = "Mii Kirby.  Ver. 1.0"
        Content.RootDirectory = "Content"
    End Sub

    Protected Overrides Sub Initialize()
        'MEJORADO Y COMPLETADO el 21/04/2016

        MenuP = 1            'Menu Principal (MenuP) = valor 1 para la primera opción
        SWTeclaD = False             'Teclas Arriba Abajo Menu Principal.  False - Arriba  /  True - Abajo
        SWTeclaU = False
        MenuO = 0            'Menu Opciones  (MenuO)

        SWTeclaD2 = False            'Teclas Arriba Abajo Menu Opciones.  False - Arriba  /  True - Abajo
        SWTeclaU2 = False
        delay = 0
        Player1 = New Animacion()         'Player1
        WaddleDee = New Animacion()          'También WaddleDee

        'Enemigos
        For num As Integer = 0 To NumE - 1
            ' Only the first NumE slots get an Animacion here; Draw and MalotesEnemigos walk the
            ' same 0 to NumE - 1 range.
            Enemigos(num) = New Animacion()
        Next
        MV = 1                            'Valor frecuencia movimiento real MV = 1; WaddleDee MV = 2; Bouncy MV = 3 ...
        Salto = False
        ' 6360 sixtieths of a second, shown as 106 on the HUD counter.
        Ti1 = 6360                                'Tiempos Items Player1
        Ti2 = 300
        KirbyColor = Color.White             'Color cambiante Kirby

        CIv = False                'Control Item Volar
        CIp = False                'Control Puerta (para nivel 5 boss)
        ' Health and stars are reset only on level 1, so when this runs for a later level they
        ' carry over.
        If NIVEL = 1 Then   'Salud Kirby 
            Salud = 100
            NumES = 0
        End If
        MK = False               'Kirby Game Over = False
        EstrellaColor = Color.White      'Color estrella
        TiEC = 180                    'Tiempo estrella


        STOP_f = False            'Final Escenario
        Estado = 0                    'A INICIALIZAR EN CERO.   Control estados WaddleDee  - 2=Delante el WaddleDee (PNG) / 0=rodando como canica / 1=caminando (Waddle Dee)
        SaludF = 200           'BOSS FINAL
        TemT = 480            'Tiempo texto Transf Kirby (aprox 8 segundos)
        NumeroT = 1           '1 a 7 Numeros Transf.
        WaddleDeeColor = Color.White                    'Color y tiempo Waddle Dee
        TiF = 300

        'BOSS FINAL = Eliminar Cursor Mouse
        If NIVEL = 5 Then
            ' The cursor is visible only on level 5, the screen that draws btnMenu and btnCanal.
            IsMouseVisible = True
        Else
            IsMouseVisible = False
        End If

        OpcionMenuFinal = MenuFinal.Seleccion

        Desplaza = New Scroll()                 'Fondo scroll
        ItemScroll = New Scroll()                'Item Varios Scroll
        PuertaScroll = New Scroll()             'Puerta Meta Nivel Scroll

        ' Plataforma y enemigos
        For num As Integer = 0 To NumP - 1                      'Plataformas scrolls
            ' Runs to NumP - 1, which must stay within the 50 slots of Plataforma and SWCP.
            Plataforma(num) = New Scroll()
            SWCP(num) = False             'Control Plataformas
        Next

        For i As Short = 0 To NumS - 1                      'Items Simples
            ' Sets each slot in place through the array index.
            ItemE(i).Vis = True
            ItemE(i).scroll = New Scroll()
        Next

        For f As Short = 0 To NumF - 1                      'Items Volar
            ItemF(f).Vis = True
            ItemF(f).scroll = New Scroll()
        Next

        ' Base Initialize calls LoadContent, so every field LoadContent may read has to be set
        ' above this line.
        MyBase.Initialize()
    End Sub

    Protected Overrides Sub UnloadContent()
        'Vacio
    End Sub

    Protected Overrides Sub Draw(ByVal gameTime As GameTime)

        GraphicsDevice.Clear(Color.CornflowerBlue)

        ' The default SpriteBatch.Begin draws in call order, so the order of the calls below is
        ' the layer order: background first, then HUD, items, platforms, enemies, Kirby, and star
        ' and text on top.
        spriteBatch.Begin()

        ' Level 5 draws only the final screen; both GO branches below exclude it. Content.Load
        ' returns the cached texture after its first load, so this call does not reload the file
        ' each frame.
        If NIVEL = 5 Then
            spriteBatch.Draw(Content.Load(Of Texture2D)("Imagenes\FONDOF"), New Vector2(0, 0), Color.White)
            btnMenu.Draw(spriteBatch)
            ' btnCanal is drawn only while OpcionMenuFinal is Seleccion; btnMenu is always drawn.
            If OpcionMenuFinal = MenuFinal.Seleccion Then
                btnCanal.Draw(spriteBatch)
            End If
        End If


        ' GO True is the title and menu screen, GO False the running level.
        If GO = True And NIVEL <> 5 Then                  'GO(Global Ocultar)
            spriteBatch.Draw(FondoP, New Vector2(0, 0), Color.White)      'FONDO PRINCIPAL


            If VerT = True Then
                spriteBatch.Draw(FondoT, New Vector2(480, 190), Color.White)      'TITULO
            End If

            If VerA = True Then
                spriteBatch.Draw(FondoA, New Vector2(480, 190), Color.White)      'Autor
            End If

            'MENU PRINCIPAL - DIBUJADO OPCIONES (con cambio de color)
            If MenuP = 1 Then
                ' Exactly one of each pair runs: the selected entry gets a dash and DeepPink, the
                ' others stay black. MenuP runs 1 to 3.
                spriteBatch.DrawString(Fuente1, "- Jugar", New Vector2(60, 480), Color.DeepPink)
            End If
            If MenuP <> 1 Then
                spriteBatch.DrawString(Fuente1, "  Jugar", New Vector2(60, 480), Color.Black)
            End If
            If MenuP = 2 Then
                spriteBatch.DrawString(Fuente1, "- Opciones", New Vector2(60, 510), Color.DeepPink)
            End If
            If MenuP <> 2 Then
                spriteBatch.DrawString(Fuente1, "  Opciones", New Vector2(60, 510), Color.Black)
            End If
            If MenuP = 3 Then
                spriteBatch.DrawString(Fuente1, "- Salir", New Vector2(60, 540), Color.DeepPink)
            End If
            If MenuP <> 3 Then
                spriteBatch.DrawString(Fuente1, "  Salir", New Vector2(60, 540), Color.Black)
            End If
            '--------------------------------------------------------------------------------------------------------------------

            'SUBMENUS OPCIONES
            If GOo = True Then
                'MENU OPCIONES - DIBUJADO OPCIONES (con cambio de color)
                If MenuO = 1 Then
                    ' Drawn only while GOo is set. MenuO starts at 0, which highlights none of the
                    ' five entries. Mus, Sfx and Item are shown exactly as stored.
                    spriteBatch.DrawString(Fuente1, "- Musica (" + Mus + ")", New Vector2(610, 5), Color.DarkViolet)
                End If
                If MenuO <> 1 Then
                    spriteBatch.DrawString(Fuente1, "  Musica (" + Mus + ")", New Vector2(610, 5), Color.Black)
                End If
                If MenuO = 2 Then
                    spriteBatch.DrawString(Fuente1, "- Sonidos FX (" + Sfx + ")", New Vector2(610, 35), Color.DarkViolet)
                End If
                If MenuO <> 2 Then
                    spriteBatch.DrawString(Fuente1, "  Sonidos FX (" + Sfx + ")", New Vector2(610, 35), Color.Black)
                End If
                If MenuO = 3 Then
                    spriteBatch.DrawString(Fuente1, "- Item Volar (" + Item + ")", New Vector2(610, 65), Color.DarkViolet)
                End If
                If MenuO <> 3 Then
                    spriteBatch.DrawString(Fuente1, "  Item Volar (" + Item + ")", New Vector2(610, 65), Color.Black)
                End If
                If MenuO = 4 Then
                    spriteBatch.DrawString(Fuente1, "- TECLAS..", New Vector2(610, 95), Color.DarkViolet)
                End If
                If MenuO <> 4 Then
                    spriteBatch.DrawString(Fuente1, "  TECLAS..", New Vector2(610, 95), Color.Black)
                End If
                If MenuO = 5 Then
                    spriteBatch.DrawString(Fuente1, "- ACERCA DE..", New Vector2(610, 125), Color.DarkViolet)
                End If
                If MenuO <> 5 Then
                    spriteBatch.DrawString(Fuente1, "  ACERCA DE..", New Vector2(610, 125), Color.Black)
                End If
                '------------------------------------------------------------------------------------------------------------------------

                spriteBatch.DrawString(Fuente2, "Tecla <Espacio> VOLVER.", New Vector2(590, 160), Color.Black)
            End If

            'subTITULO TECLAS
            spriteBatch.DrawString(Fuente2, "Mover con teclas cursor y <ENTER> Ok.  <ESC> Salir", New Vector2(150, 575), Color.Black)

        End If

        If GO = False And NIVEL <> 5 Then
            ''''''' TEXTA DIBUJO LOGO PRINCIPAL

            Desplaza.Draw(spriteBatch)                   'Fondo1 dibujado
            spriteBatch.Draw(TexturaLogoV, New Vector2(10, 5), Color.White)    'Logo letrero vida / puntuación
            spriteBatch.Draw(TexturaSaludR, New Vector2(50, 10), Color.White)    'Signo SALUD
            spriteBatch.Draw(TexturaSaludA, rectSalud, Color.White)             'barra salud
            ' The boss health bar shows only at the end of the level and while Estado is 0.
            If STOP_f = True And Estado = 0 Then                                                        'Logo Es Final
                spriteBatch.Draw(TexturaLogoEF, New Vector2(760, 35), Color.White)          'FINAL!
                spriteBatch.Draw(TexturaSaludRF, New Vector2(550, 50), Color.White)         'Vida BOSS 
                spriteBatch.Draw(TexturaSaludAF, rectSaludF, Color.White)
            End If

            ' While the flying item is active, its HUD logo and countdown replace the item scroll.
            If CIv = False Then
                ItemScroll.Draw2(spriteBatch)                                       'Items Varios  Volar son dibujados junto a Player1
            End If

            If CIv = True Then
                spriteBatch.Draw(LogoIv, New Vector2(740, 5), Color.White)      'TEXTURA LOGO ITEM VOLAR
                ' Ti1 counts 60ths of a second; integer division shows whole seconds, e.g. the
                ' starting 6360 shows 106.
                spriteBatch.DrawString(Fuente2, CInt(Ti1 \ 60).ToString, New Vector2(770, 5), Color.Yellow)      'Tiempo Item 1
            End If
            PuertaScroll.Draw2(spriteBatch)

            'Items varios
            For i As Short = 0 To NumS - 1
                If ItemE(i).Vis = True Then
                    ItemE(i).scroll.Draw2(spriteBatch)                             'Solo dibujado si visible        
                End If
            Next

            For f As Short = 0 To NumF - 1
                If ItemF(f).Vis = True Then
                    ItemF(f).scroll.Draw2(spriteBatch)                             'Solo dibujado si visible       
                End If
            Next

            For n As Integer = 0 To NumP - 1
                Plataforma(n).Draw2(spriteBatch)
            Next

            spriteBatch.Draw(LogoEs, New Vector2(660, 5), Color.White)        'LOGO STAR
            spriteBatch.DrawString(Fuente1, "= " + CStr(NumES), New Vector2(690, 1), Color.Yellow)

            'ENEMIGOS VISIBLES ENEMIGOS
            For n As Integer = 0 To NumE - 1
                If Enemigos(n).Vis = True Then
                    Enemigos(n).Draw(spriteBatch, Color.White)        'Libre elección Color Enemigos
                End If
                ' Slot 90 is drawn a second time, tinted with WaddleDeeColor, over the white pass
                ' above; this is reached only when NumE exceeds 90.
                If n = 90 And Enemigos(n).Vis = True Then
                    Enemigos(n).Draw(spriteBatch, WaddleDeeColor)           'Color especial WaddleDee
                End If
            Next n

            ' Estado 1 draws a still image at a fixed screen spot and Estado 2 the WaddleDee
            ' animation; Estado 0 draws neither.
            If Estado = 1 Then        'Si Kirby toca enemigo (Waddle Dee) baja de tamaño..
                spriteBatch.Draw(Textura2, New Vector2(400, 510), Color.White)    '(PNG) Waddle Dee.. muestra animación caminando           
            ElseIf Estado = 2 Then
                WaddleDee.Draw(spriteBatch, Color.White)    'Animación Walking (Estado 1).. muestra animación caminando
            End If

            ' Kirby is hidden once CIp is set.
            If CIp = False Then
                Player1.Draw(spriteBatch, KirbyColor)       'Dibujado efecto Player1 - Items - Enemigos
            End If

            ' The bonus star shows only while Kirby is alive and at least one star has been
            ' collected.
            If MK = False And NumES <> 0 Then
                spriteBatch.Draw(Estrella, rectEstrella, EstrellaColor)  'Dibuja estrella bonus con color
            End If

            ' Texto accompanies Estado 1 only.
            If Estado = 1 Then
                spriteBatch.Draw(Texto, New Vector2(60, 70), Color.White)   'Determina el color Rojo / Amarillo / Verde / Piel .. 3.5 segundos
            End If

            If MK = True Then       'GAME OVER
                spriteBatch.DrawString(Fuente1, "GAME OVER", New Vector2(200, 5), Color.Red)
                spriteBatch.DrawString(Fuente2, "Presiona Tecla <F1> Menu Inicio", New Vector2(340, 10), Color.Yellow)
            End If
        End If

        ' Flushes the batch; every Draw call of the frame must sit between Begin and End.
        spriteBatch.End()


        ' Base Draw also draws any registered drawable components.
        MyBase.Draw(gameTime)
    End Sub


    Private Sub MalotesEnemigos()
        Dim Cambio As Integer
        ' Reseeds Rnd from the system timer on each call.
        Randomize()
        ' Only visible enemies are updated; which helper runs depends on both NIVEL and the slot
        ' index.
        For num As Integer = 0 To NumE - 1                                 'NumE = Número de enemigos a utilizar (por nivel).  EJ: Nivel 1 = 12 -1

            If Enemigos(num).Vis = True Then
                ' Level 1: slots 0 to 20 are Mascara, the rest Bronto.
                If num < 21 And NIVEL = 1 Then    'Enemigos mascara nivel facil y normal
                    Cambio = 5000
                    Enemigos_Mascara(num, Cambio)
                ElseIf NIVEL = 1 Then  'Doble enemigo brontos
                    Cambio = 8000
                    Enemigos_Bronto(num, Cambio)
                End If

                'Enemigos NIVEL 2
                If NIVEL = 2 Then
                    ' Cambio is declared outside the loop and never reset, so a slot with no
                    ' matching If would reuse the previous slot's value. Every index from 0 to 41
                    ' has an entry here, as do 0 to 42 in level 3 and 0 to 90 in level 4; a new
                    ' slot needs its own line.
                    If num = 0 Then
                        Cambio = 1700
                    End If
                    If num = 1 Or num = 4 Or num = 6 Or num = 12 Or num = 13 Or num = 33 Then
                        Cambio = 6000
                    End If
                    If num = 2 Or num = 3 Or num = 7 Or num = 8 Or num = 9 Then
                        Cambio = 15000
                    End If
                    If num = 5 Then
                        Cambio = 1600
                    End If
                    If num = 10 Or num = 11 Then
                        Cambio = 18000
                    End If
                    If num = 14 Or num = 15 Or num = 16 Then
                        Cambio = 7500
                    End If
                    If num >= 17 And num <= 22 Then
                        Cambio = 12000
                    End If
                    If (num >= 23 And num <= 26) Or (num >= 35 And num <= 38) Or num = 41 Then
                        Cambio = 9000
                    End If
                    If num = 27 Then
                        Cambio = 700
                    End If
                    If num = 28 Then
                        Cambio = 1500
                    End If
                    If num = 29 Then
                        Cambio = 4100
                    End If
                    If num = 30 Or num = 31 Or num = 40 Then
                        Cambio = 14000
                    End If
                    If num = 32 Then
                        Cambio = 10500
                    End If
                    If num = 34 Then
                        Cambio = 5200
                    End If
                    If num = 39 Then
                        Cambio = 7000
                    End If


                    'Estilo Enemigos Nivel 2 = WaddleDee-Azul (0-13)   Mascara-Rojos (14-28)  Bouncy-Violeta (29)  Bronto-Verde (30-41) (Max)
                    If num < 14 Then
                        Enemigos_WaddleDee(num, Cambio)         'WaddleDee azul
                    End If
                    If num >= 14 And num <= 28 Then
                        Enemigos_Mascara(num, Cambio)          'Mascara rojo
                    End If
                    If num = 29 Then
                        Enemigos_Bouncy(num, Cambio)              'Bouncy violeta
                    End If
                    If num >= 30 Then
                        Enemigos_Bronto(num, Cambio)        'Bronto verde
                    End If
                End If

                If NIVEL = 3 Then
                    If num = 0 Or num = 6 Then
                        Cambio = 10550
                    End If
                    If num = 1 Or num = 2 Or num = 18 Or num = 19 Or num = 20 Or num = 37 Or num = 41 Then
                        Cambio = 12000
                    End If
                    If num = 3 Or num = 12 Or num = 35 Then
                        Cambio = 10300
                    End If
                    If num = 4 Or num = 14 Or num = 38 Then
                        Cambio = 8440
                    End If
                    If num = 5 Then
                        Cambio = 1550
                    End If
                    If num = 7 Or num = 13 Or num = 39 Then
                        Cambio = 2700
                    End If
                    If (num >= 8 And num <= 11) Or num = 40 Then
                        Cambio = 18000
                    End If
                    If num = 15 Or num = 34 Then
                        Cambio = 5000
                    End If
                    If num = 16 Then
                        Cambio = 3500
                    End If
                    If num = 17 Or num = 21 Or num = 22 Then
                        Cambio = 1500
                    End If
                    If (num >= 23 And num <= 26) Or num = 36 Then
                        Cambio = 15000
                    End If
                    If (num >= 27 And num <= 31) Or num = 42 Then
                        Cambio = 10000
                    End If
                    If num = 32 Then
                        Cambio = 1600
                    End If
                    If num = 33 Then
                        Cambio = 650
                    End If

                    'Estilo Enemigos Nivel 3 = Bouncy-Violeta (0-16)   WaddleDee-Gris (17-26)  Mascara-Naranjas (27-33)  Bronto-Violeta (34-42) (Max)
                    If num <= 16 Then
                        Enemigos_Bouncy(num, Cambio)
                    End If
                    If (num >= 17 And num <= 26) Then
                        Enemigos_WaddleDee(num, Cambio)
                    End If
                    If (num >= 27 And num <= 33) Then
                        Enemigos_Mascara(num, Cambio)
                    End If
                    If (num >= 34) Then
                        Enemigos_Bronto(num, Cambio)
                    End If
                End If

                If NIVEL = 4 Then
                    If num < 3 Or num = 43 Or num = 48 Or num = 83 Or num = 89 Then      'Velocidad - 7000
                        Cambio = 7000
                    End If
                    If (num >= 37 And num <= 40) Or num = 3 Or num = 31 Or num = 52 Then       'Velocidad - 16000
                        Cambio = 16000
                    End If
                    If num = 4 Or num = 50 Then       'Velocidad - 9500
                        Cambio = 9500
                    End If
                    If (num >= 5 And num <= 9) Or num = 35 Then        'Velocidad - 12000
                        Cambio = 12000
                    End If
                    If num = 10 Or num = 33 Or num = 44 Then
                        Cambio = 5000
                    End If
                    If num = 11 Then
                        Cambio = 8500
                    End If
                    If (num >= 12 And num <= 17) Or num = 41 Then
                        Cambio = 14000
                    End If
                    If num = 18 Then
                        Cambio = 4200
                    End If
                    If num = 19 Or num = 46 Then
                        Cambio = 6500
                    End If
                    If num = 20 Then
                        Cambio = 8000
                    End If
                    If (num >= 21 And num <= 25) Then
                        Cambio = 11000
                    End If
                    If num = 26 Then
                        Cambio = 6800
                    End If
                    If num = 27 Then
                        Cambio = 9700
                    End If
                    If num = 28 Then
                        Cambio = 3000
                    End If
                    If num = 29 Or num = 32 Then
                        Cambio = 4000
                    End If
                    If num = 30 Or num = 51 Or num = 68 Then
                        Cambio = 5500
                    End If
                    If num = 34 Or num = 42 Then
                        Cambio = 6000
                    End If
                    If num = 36 Or num = 45 Then
                        Cambio = 15000
                    End If
                    If (num >= 73 And num <= 75) Or num = 47 Then
                        Cambio = 13000
                    End If
                    If num = 49 Then
                        Cambio = 4500
                    End If
                    If num = 53 Then
                        Cambio = 5900
                    End If
                    If num = 54 Then
                        Cambio = 7500
                    End If
                    If (num >= 55 And num <= 60) Or (num >= 79 And num <= 81) Then
                        Cambio = 15000
                    End If
                    If (num >= 61 And num <= 66) Then
                        Cambio = 11500
                    End If
                    If (num >= 84 And num <= 88) Or num = 67 Or num = 72 Then
                        Cambio = 2350
                    End If
                    If num = 69 Then
                        Cambio = 3700
                    End If
                    If num = 70 Then
                        Cambio = 6600
                    End If
                    If num = 71 Then
                        Cambio = 9300
                    End If
                    If (num >= 76 And num <= 78) Then
                        Cambio = 11000
                    End If
                    If num = 82 Then
                        Cambio = 1600
                    End If
                    If num = 90 Then
                        Cambio = 8900
                    End If

                    '*******************************************************************************************************************
                    If num <= 28 Then      'Bronto-Verde (0-28)   Twizzy-Violeta (29-54)  Mascara-Rojos (55-66)  Bouncy-Amarillo (67-75)  WaddleDee-Verde (76-89) (Max)
                        Enemigos_Bronto(num, Cambio)
                    End If
                    If (num >= 29 And num <= 54) Then
                        Enemigos_Twizzy(num, Cambio)
                    End If
                    If (num >= 55 And num <= 66) Then
                        Enemigos_Mascara(num, Cambio)
                    End If
                    If (num >= 67 And num <= 75) Then
                        Enemigos_Bouncy(num, Cambio)
                    End If
                    If (num >= 76 And num <= 89) Then
                        Enemigos_WaddleDee(num, Cambio)
                    End If
                    ' Slot 90 is the final boss on level 4 and is reached only when NumE is above
                    ' 90.
                    If (num = 90) Then
                        EnemigoFinal(num, Cambio)             'Final Boss
                    End If
                End If
            End If
        Next
    End Sub


    Private Sub Enemigos_Mascara(ByVal NU As Integer, ByVal Cambio As Integer)    'Enemigo mascara rojo lateral
        Dim random As Single = 0
        ' Rnd is in [0, 1), so Int gives a whole number from 0 to 900, 901 values; that is why the
        ' exact = comparisons below can match.
        random = Int((901 * Rnd()) + 0)       'Numero aleatorio de 0 a 900

        ' On a call at ground Y 510, a 1 in 901 draw stops the enemy.
        If random = 450 And Enemigos(NU).PosTextura.Y = 510 Then
            Enemigos(NU).Speed.X = 0    'Para que a veces se pare y de tiempo salto a Kirby
        End If

        If Enemigos(NU).Speed.X > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\Mascara_caminaR")         'cambiar color para malote2
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 41, 60, 6, 120, False, 1.0, True, False, 3, 0, Cambio)
        ElseIf Enemigos(NU).Speed.X < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\Mascara_caminaL")         'cambiar color para malote2
            ' Same as the right-facing call except for the left texture and the negated horizontal
            ' value.
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 41, 60, 6, 120, False, 1.0, True, False, -3, 0, Cambio)
        ElseIf Enemigos(NU).PosTextura.Y = 510 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\Mascara_parado")         'cambiar color para malote2
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 41, 60, 6, 120, False, 1.0, True, False, 0, 0, Cambio)

            ' Two values out of 901 each: about a 0.22% chance per call to start walking right,
            ' the same to start walking left.
            If random = 551 Or random = 552 Then
                Enemigos(NU).Speed.X = 1
            End If
            If random = 351 Or random = 352 Then
                Enemigos(NU).Speed.X = -1
            End If
        End If
    End Sub

    Private Sub Enemigos_Bronto(ByVal NU As Integer, ByVal Cambio As Integer)     'Enemigo bronto verde (volador con ondas)

        ' A branch runs only when both Speed.X and Speed.Y are nonzero; with either at 0, the
        ' enemy is not reloaded.
        If Enemigos(NU).Speed.X > 0 And Enemigos(NU).Speed.Y > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BrontoR")        'Bronto Derecha
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 53, 40, 4, 140, True, 1.0, True, False, 10, 2, Cambio)
        End If
        If Enemigos(NU).Speed.X > 0 And Enemigos(NU).Speed.Y < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BrontoR")        'Bronto Derecha
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 53, 40, 4, 140, True, 1.0, True, False, 10, -2, Cambio)
        End If

        If Enemigos(NU).Speed.X < 0 And Enemigos(NU).Speed.Y > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BrontoL")        'Bronto Izquierda
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 53, 40, 4, 140, True, 1.0, True, False, -10, 2, Cambio)
        End If
        If Enemigos(NU).Speed.X < 0 And Enemigos(NU).Speed.Y < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BrontoL")        'Bronto Izquierda
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 53, 40, 4, 140, True, 1.0, True, False, -10, -2, Cambio)
        End If
    End Sub

    Private Sub Enemigos_WaddleDee(ByVal NU As Integer, ByVal Cambio As Integer)     'Enemigo waddleDee azul
        ' With Speed.X at 0, neither branch runs and the enemy keeps its current load.
        If Enemigos(NU).Speed.X > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\WaddleDeeR")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 55, 50, 7, 120, False, 1.0, True, False, 6, 0, Cambio)
        ElseIf Enemigos(NU).Speed.X < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\WaddleDeeL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 55, 50, 7, 120, True, 1.0, True, False, -6, 0, Cambio)
        End If
    End Sub

    Private Sub Enemigos_Bouncy(ByVal NU As Integer, ByVal Cambio As Integer)     'Enemigo bouncy violeta saltador (3 path)
        If Enemigos(NU).Speed.X > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BouncyR")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 8, 72, False, 1.0, True, False, 12, 0, Cambio)
        ElseIf Enemigos(NU).Speed.X < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BouncyL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 8, 72, True, 1.0, True, False, -12, 0, Cambio)
        End If
    End Sub

    Private Sub Enemigos_Twizzy(ByVal NU As Integer, ByVal Cambio As Integer)       'Twizzy ondas
        ' As with Bronto, both speed components must be nonzero for any branch to run.
        If Enemigos(NU).Speed.X > 0 And Enemigos(NU).Speed.Y > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\TwizzyR")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 4, 140, False, 1.0, True, False, 18, 4, Cambio)
        End If
        If Enemigos(NU).Speed.X > 0 And Enemigos(NU).Speed.Y < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\TwizzyR")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 4, 140, False, 1.0, True, False, 18, -4, Cambio)
        End If

        If Enemigos(NU).Speed.X < 0 And Enemigos(NU).Speed.Y > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\TwizzyL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 4, 140, True, 1.0, True, False, -18, 4, Cambio)
        End If
        If Enemigos(NU).Speed.X < 0 And Enemigos(NU).Speed.Y < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\TwizzyL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 60, 50, 4, 140, True, 1.0, True, False, -18, -4, Cambio)
        End If
    End Sub

    Private Sub EnemigoFinal(ByVal NU As Integer, ByVal Cambio As Integer)          'Enemigo Final BOSS
        Dim Si As Integer
        ' SaludF starts at 200, so the boss moves at 15 until its health drops below 100, then at
        ' 25. Example: SaludF 99 gives 25.
        If SaludF >= 100 Then           'Velocidad mínima > (máxima)
            Si = 15
        Else
            Si = 25
        End If

        ' The sign of Speed.X picks the texture, and the value passed keeps that sign: 15 or -15
        ' at full health.
        If Enemigos(NU).Speed.X > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BossD")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 114, 120, 6, 140, False, 1.0, True, False, Si, 0, Cambio)
        ElseIf Enemigos(NU).Speed.X < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BossL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 114, 120, 6, 140, True, 1.0, True, False, 0 - Si, 0, Cambio)
        End If
    End Sub

    ''' <summary>
    ''' Bounding-box test only, so transparent corners of a sprite count as a hit.
    ''' </summary>
    Public Shared Function DetectaColision(ByVal rect1 As Rectangle, ByVal rect2 As Rectangle) As Boolean     'Detección colisión

        ' INTERSECCION DE DOS RECTANGULOS
        Dim interseccion As Rectangle = Rectangle.Intersect(rect1, rect2)
        ' Rectangle.Intersect returns Rectangle.Empty when the two do not overlap, so any other
        ' result means a hit.
        If (interseccion <> Rectangle.Empty) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Pixel-exact collision: true as soon as one pixel inside both rectangles is non-transparent
    ''' in both color arrays. Each array must hold exactly Width*Height colors for its rectangle, or
    ''' the lookup below runs past its end.
    ''' </summary>
    Public Shared Function intersectPixel(ByVal rect1 As Rectangle, ByVal data1() As Color, ByVal rect2 As Rectangle, ByVal data2() As Color) As Boolean
        'RECTANGULO INTERSECCION
        Dim top As Integer = Math.Max(rect1.Top, rect2.Top)
        Dim bottom As Integer = Math.Min(rect1.Bottom, rect2.Bottom)
        Dim left As Integer = Math.Max(rect1.Left, rect2.Left)
        Dim right As Integer = Math.Min(rect1.Right, rect2.Right)

        ' Check every point within the intersection bounds
        For y As Integer = top To (bottom - 1)
            For x As Integer = left To (right - 1)
                ' obtener color  - direcciones y dos datos
                Dim color1 As Color = data1(x - rect1.Left + (y - rect1.Top) * rect1.Width)
                Dim color2 As Color = data2(x - rect2.Left + (y - rect2.Top) * rect2.Width)
                ' anyade numero color alpha
                If color1.A <> 0 And color2.A <> 0 Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    Public Shared Function ColisionPlataf(ByVal r1 As Rectangle, ByVal r2 As Rectangle) As Boolean         'Colision Jugador con Plataformas
        '  OPTIMIZADO PARA PLATAFORMAS - TILES
        If r1.Bottom <= (r2.Top + 2) And r2.Top <= (r1.Bottom + 8) And r1.Right >= r2.Left + 16 And r2.Right >= r1.Left + 16 Then
            Return True
        End If
        Return False                                'bottom (sobre plataforma) menor o igual que top mas 2 y ser menor que bottom mas 8
    End Function
End Class
