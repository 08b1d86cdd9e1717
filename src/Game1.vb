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
        Dim Textura As Texture2D       'Textura items puntos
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
    Dim Sonido(11) As SoundEffect       'Array de efectos de sonido (se puede añadir más sonidos fácilmente - Max 12)

    Const Suelo As Integer = 570              'Línea del suelo: pies de Kirby y de los enemigos caminantes
    Const VelScroll As Integer = 4            'Pasos del scroll (y velocidad normal de Kirby)
    ReadOnly EnemigosNivel() As Integer = {36, 42, 43, 91}      'NumE niveles 1 a 4
    ReadOnly PlatafNivel() As Integer = {27, 30, 33, 36}        'NumP niveles 1 a 4
    ReadOnly ColoresT() As Color = {Color.Red, Color.Yellow, Color.Green, Color.PeachPuff, Color.Orange, Color.SkyBlue, Color.Violet}      'Color por transformación (NumeroT)
    ''' <summary>
    ''' The channel's page that btnCanal opens; its own address is not in the files, so this is the
    ''' site's home page.
    ''' </summary>
    Const PaginaCanal As String = "https://www.youtube.com/"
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

    Protected Overrides Sub LoadContent()
        ' LoadContent runs again with each Initialize; one SpriteBatch serves every level.
        If spriteBatch Is Nothing Then
            spriteBatch = New SpriteBatch(GraphicsDevice)
        End If
        Fuente1 = Content.Load(Of SpriteFont)("Fuente1")
        Fuente2 = Content.Load(Of SpriteFont)("Fuente2")
        FondoP = Content.Load(Of Texture2D)("Imagenes\FondoP")
        FondoT = Content.Load(Of Texture2D)("Imagenes\FondoT")
        FondoA = Content.Load(Of Texture2D)("Imagenes\FondoA")
        Fondo1 = Content.Load(Of Texture2D)("Imagenes\Fondo1")
        Fondo2 = Content.Load(Of Texture2D)("Imagenes\Fondo2")
        Textura1 = Content.Load(Of Texture2D)("Imagenes\Player1")
        Textura2 = Content.Load(Of Texture2D)("Imagenes\WaddleDee")
        Texto = Content.Load(Of Texture2D)("Imagenes\Texto")
        Estrella = Content.Load(Of Texture2D)("Imagenes\Estrella")
        LogoEs = Content.Load(Of Texture2D)("Imagenes\LogoEs")
        ItemVolar = Content.Load(Of Texture2D)("Imagenes\ItemVolar")
        LogoIv = Content.Load(Of Texture2D)("Imagenes\LogoIv")
        Puerta = Content.Load(Of Texture2D)("Imagenes\Puerta")
        TexturaPlataf = Content.Load(Of Texture2D)("Imagenes\Plataforma")
        TexturaLogoV = Content.Load(Of Texture2D)("Imagenes\LogoV")
        TexturaSaludR = Content.Load(Of Texture2D)("Imagenes\SaludR")
        TexturaSaludA = Content.Load(Of Texture2D)("Imagenes\SaludA")
        TexturaLogoEF = Content.Load(Of Texture2D)("Imagenes\LogoEF")
        TexturaSaludRF = Content.Load(Of Texture2D)("Imagenes\SaludRF")
        TexturaSaludAF = Content.Load(Of Texture2D)("Imagenes\SaludAF")
        btnMenu = New cBoton(Content.Load(Of Texture2D)("Imagenes\btnMenu"), New Vector2(150, 450))
        btnCanal = New cBoton(Content.Load(Of Texture2D)("Imagenes\btnCanal"), New Vector2(450, 450))
        Cancion = Content.Load(Of Song)("Sonidos\Cancion")
        ' 0 menú, 1 elegir, 2 salto, 3 golpe, 4 game over, 5 item, 6 puerta
        Dim efectos() As String = {"Menu", "Elegir", "Salto", "Golpe", "GameOver", "Item", "Puerta"}
        For s As Integer = 0 To efectos.Length - 1
            Sonido(s) = Content.Load(Of SoundEffect)("Sonidos\" + efectos(s))
        Next
        VerT = True
        VerA = False
        If Mus = "ON" Then
            PlaySongs.PlayMusic(Cancion)
        End If

        'NIVEL: fondo, Kirby, plataformas, items, puerta y enemigos
        Desplaza.Load(Fondo1, Fondo2, VelScroll)
        Pos1 = New Vector2(100, Suelo - 40)
        Speed = New Vector2(VelScroll, 0)
        Player1.Load(Textura1, Pos1, 40, 40, 4, 120, False, 1.0, True, False, 0, 0, 0)
        WaddleDee.Load(Content.Load(Of Texture2D)("Imagenes\WaddleDeeR"), Pos1, 55, 50, 7, 120, False, 1.0, True, False, 0, 0, 0)
        rectSalud = New Rectangle(80, 12, Salud * 2, TexturaSaludA.Height)
        rectSaludF = New Rectangle(580, 52, SaludF, TexturaSaludAF.Height)
        texturaEstrella = Colores(Estrella)
        texturaItemVolar = Colores(ItemVolar)

        For n As Integer = 0 To NumP - 1
            Plataforma(n).Load(TexturaPlataf, TexturaPlataf, VelScroll)
            Plataforma(n).x1 = 300 + n * (9000 \ NumP)
            Plataforma(n).y1 = 440 - (n Mod 2) * 60
        Next

        For i As Short = 0 To NumS - 1
            ItemE(i).Tipo = CShort(i Mod 4 + 1)
            ItemE(i).Textura = Content.Load(Of Texture2D)("Imagenes\Item" + CStr(ItemE(i).Tipo))
            ItemE(i).texturaC = Colores(ItemE(i).Textura)
            ItemE(i).scroll.Load(ItemE(i).Textura, ItemE(i).Textura, VelScroll)
            ItemE(i).scroll.x1 = 500 + i * 1000
            ItemE(i).scroll.y1 = Suelo - 30 - (i Mod 3) * 50
        Next

        ItemScroll.Load(ItemVolar, ItemVolar, VelScroll)
        For f As Short = 0 To NumF - 1
            ItemF(f).Textura = ItemVolar
            ItemF(f).texturaC = texturaItemVolar
            ItemF(f).scroll.Load(ItemVolar, ItemVolar, VelScroll)
        Next
        PonerItemsVolar()

        PuertaScroll.Load(Puerta, Puerta, VelScroll)
        PuertaScroll.x1 = 12 * AnchoF - 200
        PuertaScroll.y1 = Suelo - Puerta.Height

        ' Every enemy starts moving along the stage; once MalotesEnemigos has loaded it, a walker
        ' (Speed.Y 0) stands on the ground and a flyer in the air.
        For n As Integer = 0 To NumE - 1
            Enemigos(n).PosTextura = New Vector2(600 + n * (8200 \ NumE), 0)
            Enemigos(n).Speed = New Vector2(If(n Mod 2 = 0, 1, -1), If(n Mod 3 = 0, -1, 1))
        Next
        MalotesEnemigos()
        For n As Integer = 0 To NumE - 1
            If Enemigos(n).Speed.Y = 0 Then
                Enemigos(n).PosTextura.Y = Suelo - Enemigos(n).Rectangulo.Height
            Else
                Enemigos(n).PosTextura.Y = 250 + (n Mod 4) * 50
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places the flying items for the level; with Item "OFF" ItemScroll stands above the screen and
    ''' the ItemF are hidden, so none shows or can be taken.
    ''' </summary>
    Private Sub PonerItemsVolar()
        ItemScroll.x1 = 1200
        ItemScroll.y1 = If(Item = "ON", Suelo - 90, -ItemVolar.Height)
        For f As Short = 0 To NumF - 1
            ItemF(f).scroll.x1 = 3500 + f * 2500
            ItemF(f).scroll.y1 = Suelo - 90
            ItemF(f).Vis = (Item = "ON")
        Next
    End Sub

    Private Shared Function Colores(ByVal t As Texture2D) As Color()
        Dim datos(t.Width * t.Height - 1) As Color
        t.GetData(datos)
        Return datos
    End Function

    ''' <summary>
    ''' Sets NIVEL with its NumE and NumP, then Initialize lays it out.
    ''' </summary>
    Private Sub CambiaNivel(ByVal n As Integer)
        NIVEL = n
        If n < 5 Then
            NumE = EnemigosNivel(n - 1)
            NumP = PlatafNivel(n - 1)
        End If
        Initialize()
    End Sub

    Private Sub Efecto(ByVal i As Integer)
        If Sfx = "ON" Then
            Sonido(i).Play()
        End If
    End Sub

    Protected Overrides Sub Update(ByVal gameTime As GameTime)
        Dim teclado As KeyboardState = Keyboard.GetState()
        If NIVEL = 5 Then
            PantallaFinal()
        ElseIf GO = True Then
            MenuTitulo(teclado)
        ElseIf MK = True Then
            If teclado.IsKeyDown(Keys.F1) Then
                GO = True
                CambiaNivel(1)
            End If
        Else
            Juego(gameTime, teclado)
        End If
        MyBase.Update(gameTime)
    End Sub

    Private Sub MenuTitulo(ByVal teclado As KeyboardState)
        ' One press of Enter counts once: delay stays up while it is held and counts down after.
        Dim enter As Boolean = False
        If teclado.IsKeyDown(Keys.Enter) Then
            enter = (delay = 0)
            delay = 15
        ElseIf delay > 0 Then
            delay -= 1
        End If

        If GOo = False Then
            MueveCursor(teclado, MenuP, 3, SWTeclaD, SWTeclaU)
            If enter Then
                Efecto(1)
                Select Case MenuP
                    Case 1
                        GO = False
                    Case 2
                        GOo = True
                        MenuO = 0
                    Case 3
                        Me.Exit()
                End Select
            End If
        Else
            MueveCursor(teclado, MenuO, 5, SWTeclaD2, SWTeclaU2)
            If enter Then
                Select Case MenuO
                    Case 1
                        If Mus = "ON" Then
                            Mus = "OFF"
                            PlaySongs.StopMusic()
                        Else
                            Mus = "ON"
                            PlaySongs.PlayMusic(Cancion)
                        End If
                    Case 2
                        Sfx = If(Sfx = "ON", "OFF", "ON")
                    Case 3
                        Item = If(Item = "ON", "OFF", "ON")
                        PonerItemsVolar()
                    Case 4
                        VerT = True
                        VerA = False
                    Case 5
                        VerA = True
                        VerT = False
                End Select
                Efecto(1)
            End If
            If teclado.IsKeyDown(Keys.Space) Then
                GOo = False
                VerA = False
                VerT = True
            End If
        End If

        If teclado.IsKeyDown(Keys.Escape) Then
            Me.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Moves a menu's cursor one step for each press of Down or Up, from 1 to Max; the two switches
    ''' keep a held key from repeating.
    ''' </summary>
    Private Sub MueveCursor(ByVal teclado As KeyboardState, ByRef Cursor As Integer, ByVal Max As Integer, ByRef SWD As Boolean, ByRef SWU As Boolean)
        If teclado.IsKeyDown(Keys.Down) Then
            If SWD = False And Cursor < Max Then
                Cursor += 1
                Efecto(0)
            End If
            SWD = True
        Else
            SWD = False
        End If
        If teclado.IsKeyDown(Keys.Up) Then
            If SWU = False And Cursor > 1 Then
                Cursor -= 1
                Efecto(0)
            End If
            SWU = True
        Else
            SWU = False
        End If
    End Sub

    Private Sub Juego(ByVal gameTime As GameTime, ByVal teclado As KeyboardState)
        ' The door was reached on the last frame, which Draw showed without Kirby.
        If CIp = True Then
            CambiaNivel(NIVEL + 1)
            Return
        End If

        Dim ancho As Integer = Player1.Rectangulo.Width
        Dim alto As Integer = Player1.Rectangulo.Height
        If teclado.IsKeyDown(Keys.Left) Then
            Pos1.X = Math.Max(0, Pos1.X - Speed.X)
        End If
        If teclado.IsKeyDown(Keys.Right) Then
            ' Past the middle of the screen the stage moves instead of Kirby, until its end.
            If Pos1.X < AnchoF \ 2 Or STOP_f = True Then
                Pos1.X = Math.Min(AnchoF - ancho, Pos1.X + Speed.X)
            Else
                For paso As Integer = 1 To CInt(Speed.X) \ VelScroll
                    If STOP_f = False Then
                        Desplazar(gameTime)
                    End If
                Next
            End If
        End If
        If Speed.X > VelScroll Then              'Item velocidad
            Ti2 -= 1
            If Ti2 = 0 Then
                Speed.X = VelScroll
                Ti2 = 300
            End If
        End If

        ' Salto: True while Kirby is in the air. With the flying item Up lifts him at any time.
        If teclado.IsKeyDown(Keys.Up) Then
            If CIv = True Then
                Speed.Y = -4
            ElseIf Salto = False Then
                Speed.Y = -13
                Efecto(2)
            End If
        End If
        Speed.Y = Math.Min(Speed.Y + 0.5F, 8)
        Pos1.Y = Math.Max(0, Pos1.Y + Speed.Y)
        Salto = True
        If Pos1.Y >= Suelo - alto Then
            Pos1.Y = Suelo - alto
            Speed.Y = 0
            Salto = False
        End If
        For n As Integer = 0 To NumP - 1
            Dim plat As New Rectangle(Plataforma(n).x1, Plataforma(n).y1, TexturaPlataf.Width, TexturaPlataf.Height)
            SWCP(n) = Speed.Y >= 0 AndAlso ColisionPlataf(New Rectangle(CInt(Pos1.X), CInt(Pos1.Y), ancho, alto), plat)
            If SWCP(n) = True Then
                Pos1.Y = plat.Top - alto
                Speed.Y = 0
                Salto = False
            End If
        Next

        Player1.PosTextura = Pos1
        Player1.Update(gameTime)
        rectPlayer1 = Player1.Rectangulo
        texturaPlayer1 = Player1.Colores()

        'Items simples
        For i As Short = 0 To NumS - 1
            ItemE(i).rect = New Rectangle(ItemE(i).scroll.x1, ItemE(i).scroll.y1, ItemE(i).Textura.Width, ItemE(i).Textura.Height)
            If ItemE(i).Vis = True AndAlso intersectPixel(rectPlayer1, texturaPlayer1, ItemE(i).rect, ItemE(i).texturaC) Then
                ItemE(i).Vis = False
                Efecto(5)
                Select Case ItemE(i).Tipo
                    Case 1                       'Vida
                        Salud = Math.Min(Salud + 20, 100)
                    Case 2                       'Velocidad durante Ti2
                        Speed.X = 2 * VelScroll
                        Ti2 = 300
                    Case 3                       'Estrella
                        NumES += 1
                    Case 4                       'Vida completa
                        Salud = 100
                End Select
            End If
        Next

        'Items volar
        If CIv = False Then
            rectItemVolar = New Rectangle(ItemScroll.x1, ItemScroll.y1, ItemVolar.Width, ItemVolar.Height)
            If intersectPixel(rectPlayer1, texturaPlayer1, rectItemVolar, texturaItemVolar) Then
                CIv = True
                Efecto(5)
            End If
            For f As Short = 0 To NumF - 1
                ItemF(f).rect = New Rectangle(ItemF(f).scroll.x1, ItemF(f).scroll.y1, ItemVolar.Width, ItemVolar.Height)
                If ItemF(f).Vis = True AndAlso intersectPixel(rectPlayer1, texturaPlayer1, ItemF(f).rect, ItemF(f).texturaC) Then
                    ItemF(f).Vis = False
                    CIv = True
                    Efecto(5)
                End If
            Next
        Else
            Ti1 -= 1
            If Ti1 = 0 Then
                CIv = False
                Ti1 = 6360
            End If
        End If

        'Estrella bonus delante de Kirby, parpadeando
        If NumES <> 0 Then
            rectEstrella = New Rectangle(rectPlayer1.Right + 4, rectPlayer1.Top + 8, Estrella.Width, Estrella.Height)
            TiEC -= 1
            If TiEC = 0 Then
                TiEC = 180
            End If
            EstrellaColor = If(TiEC > 90, Color.White, Color.Yellow)
        End If

        'Enemigos
        MalotesEnemigos()
        For n As Integer = 0 To NumE - 1
            If Enemigos(n).Vis = True Then
                Enemigos(n).Update(gameTime)
                rectEnemigos(n) = Enemigos(n).Rectangulo
                If NumES <> 0 AndAlso DetectaColision(rectEstrella, rectEnemigos(n)) AndAlso intersectPixel(rectEstrella, texturaEstrella, rectEnemigos(n), Enemigos(n).Colores()) Then
                    If n = 90 Then                       'BOSS: pierde salud poco a poco
                        SaludF -= 1
                        If SaludF Mod 10 = 0 Then
                            Efecto(3)
                        End If
                        If SaludF = 0 Then
                            Enemigos(n).Vis = False
                        End If
                    Else
                        Enemigos(n).Vis = False
                        Efecto(3)
                    End If
                ElseIf DetectaColision(rectPlayer1, rectEnemigos(n)) AndAlso intersectPixel(rectPlayer1, texturaPlayer1, rectEnemigos(n), Enemigos(n).Colores()) Then
                    Salud -= 1
                    If Salud Mod 10 = 0 Then
                        Efecto(3)
                    End If
                    If Estado = 0 AndAlso (Malote(n) Is Content.Load(Of Texture2D)("Imagenes\WaddleDeeR") OrElse Malote(n) Is Content.Load(Of Texture2D)("Imagenes\WaddleDeeL")) Then
                        Estado = 1
                    End If
                End If
            End If
        Next
        rectSalud.Width = Salud * 2
        rectSaludF.Width = SaludF
        If Salud <= 0 Then
            MK = True
            Efecto(4)
        End If

        'Estados WaddleDee
        If Estado = 1 Then
            KirbyColor = ColoresT(NumeroT - 1)
            TemT -= 1
            If TemT = 0 Then
                Estado = 2
                TemT = 480
                KirbyColor = Color.White
                NumeroT = NumeroT Mod 7 + 1
            End If
        ElseIf Estado = 2 Then
            WaddleDee.PosTextura = New Vector2(rectPlayer1.Right + 4, rectPlayer1.Bottom - 50)
            WaddleDee.Update(gameTime)
            TiF -= 1
            WaddleDeeColor = Color.White * (TiF / 300.0F)
            If TiF = 0 Then
                Estado = 0
                TiF = 300
                WaddleDeeColor = Color.White
            End If
        End If

        'Puerta: al final del escenario, y en el nivel 4 sólo sin el boss
        rectPuerta = New Rectangle(PuertaScroll.x1, PuertaScroll.y1, Puerta.Width, Puerta.Height)
        If STOP_f = True AndAlso (NIVEL <> 4 OrElse Enemigos(90).Vis = False) AndAlso DetectaColision(rectPlayer1, rectPuerta) Then
            CIp = True
            Efecto(6)
        End If
    End Sub

    ''' <summary>
    ''' One step of the stage to the left: background, items, platforms, door and enemies.
    ''' </summary>
    Private Sub Desplazar(ByVal gameTime As GameTime)
        Desplaza.Update(gameTime, 1)
        ItemScroll.Update(gameTime, 1)
        PuertaScroll.Update(gameTime, 1)
        For n As Integer = 0 To NumP - 1
            Plataforma(n).Update(gameTime, 1)
        Next
        For i As Short = 0 To NumS - 1
            ItemE(i).scroll.Update(gameTime, 1)
        Next
        For f As Short = 0 To NumF - 1
            ItemF(f).scroll.Update(gameTime, 1)
        Next
        For n As Integer = 0 To NumE - 1
            Enemigos(n).PosTextura.X -= VelScroll
        Next
        If Desplaza.MoverX(11).X <= 0 Then
            STOP_f = True
        End If
    End Sub

    Private Sub PantallaFinal()
        Dim raton As MouseState = Mouse.GetState()
        If btnMenu.Clic(raton) Then
            GO = True
            CambiaNivel(1)
        ElseIf OpcionMenuFinal = MenuFinal.Seleccion AndAlso btnCanal.Clic(raton) Then
            Process.Start(New ProcessStartInfo(PaginaCanal) With {.UseShellExecute = True})
            OpcionMenuFinal = MenuFinal.CanalYoutube
        End If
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
                spriteBatch.DrawString(Fuente2, (Ti1 \ 60).ToString, New Vector2(770, 5), Color.Yellow)      'Tiempo Item 1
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
        ' Rnd is in [0, 1), so Int gives a whole number from 0 to 900, 901 values; that is why the
        ' exact = comparisons below can match.
        Dim random As Single = Int(901 * Rnd())       'Numero aleatorio de 0 a 900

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
        Dim Velocidad As Integer
        ' SaludF starts at 200, so the boss moves at 15 until its health drops below 100, then at
        ' 25. Example: SaludF 99 gives 25.
        If SaludF >= 100 Then           'Velocidad mínima > (máxima)
            Velocidad = 15
        Else
            Velocidad = 25
        End If

        ' The sign of Speed.X picks the texture, and the value passed keeps that sign: 15 or -15
        ' at full health.
        If Enemigos(NU).Speed.X > 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BossD")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 114, 120, 6, 140, False, 1.0, True, False, Velocidad, 0, Cambio)
        ElseIf Enemigos(NU).Speed.X < 0 Then
            Malote(NU) = Content.Load(Of Texture2D)("Imagenes\BossL")
            Enemigos(NU).Load(Malote(NU), Enemigos(NU).PosTextura, 114, 120, 6, 140, True, 1.0, True, False, -Velocidad, 0, Cambio)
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
