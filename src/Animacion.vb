Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

''' <summary>
''' A sprite-sheet animation: one row of frames of the same size, drawn at PosTextura and moved by
''' Speed. Load may be called every frame: it takes what it is given without restarting the frame
''' or the timers.
''' </summary>
Public Class Animacion
    Public PosTextura As Vector2
    Public Speed As Vector2           'Pasos por frame de animación (X lateral, Y ondas)
    Public Vis As Boolean = True

    Private Textura As Texture2D
    Private AnchoFrame, AltoFrame, NumFrames, TiempoFrame As Integer
    Private Inverso, Bucle, Volteo As Boolean
    Private Escala As Single
    Private Cambio As Integer         'ms hasta dar la vuelta (Speed.X cambia de signo)
    Private Frame As Integer
    Private TiempoF, TiempoC, TiempoO As Double
    Const Onda As Integer = 1000      'ms hasta cambiar de sentido vertical (volador)

    ''' <summary>
    ''' Inverso plays the frames from last to first, Bucle starts them again after the last one
    ''' (else the last stays), Volteo draws the sheet mirrored.
    ''' </summary>
    Public Sub Load(ByVal Tex As Texture2D, ByVal Posicion As Vector2, ByVal Ancho As Integer, ByVal Alto As Integer, ByVal Frames As Integer, ByVal Tiempo As Integer, ByVal Inv As Boolean, ByVal Esc As Single, ByVal Repetir As Boolean, ByVal Voltear As Boolean, ByVal SpeedX As Single, ByVal SpeedY As Single, ByVal Vuelta As Integer)
        Textura = Tex
        PosTextura = Posicion
        AnchoFrame = Ancho
        AltoFrame = Alto
        NumFrames = Frames
        TiempoFrame = Tiempo
        Inverso = Inv
        Escala = Esc
        Bucle = Repetir
        Volteo = Voltear
        Speed = New Vector2(SpeedX, SpeedY)
        Cambio = Vuelta
    End Sub

    ''' <summary>
    ''' Each TiempoFrame ms the next frame shows and PosTextura moves one step of Speed; each Cambio
    ''' ms the sprite turns round, and a flyer also turns its vertical direction each Onda ms.
    ''' </summary>
    Public Sub Update(ByVal gameTime As GameTime)
        Dim ms As Double = gameTime.ElapsedGameTime.TotalMilliseconds
        TiempoF += ms
        If TiempoF >= TiempoFrame Then
            TiempoF = 0
            Frame += 1
            If Frame >= NumFrames Then
                Frame = If(Bucle, 0, NumFrames - 1)
            End If
            PosTextura += Speed
        End If
        TiempoC += ms
        If TiempoC >= Cambio Then
            TiempoC = 0
            Speed.X = -Speed.X
        End If
        If Speed.Y <> 0 Then
            TiempoO += ms
            If TiempoO >= Onda Then
                TiempoO = 0
                Speed.Y = -Speed.Y
            End If
        End If
    End Sub

    Private Function Fuente() As Rectangle
        Dim f As Integer = If(Inverso, NumFrames - 1 - Frame, Frame)
        Return New Rectangle(f * AnchoFrame, 0, AnchoFrame, AltoFrame)
    End Function

    ''' <summary>
    ''' Where the current frame stands on screen, for the collision code.
    ''' </summary>
    Public ReadOnly Property Rectangulo As Rectangle
        Get
            Return New Rectangle(CInt(PosTextura.X), CInt(PosTextura.Y), CInt(AnchoFrame * Escala), CInt(AltoFrame * Escala))
        End Get
    End Property

    ''' <summary>
    ''' The current frame's colours, AnchoFrame x AltoFrame of them, for Game1.intersectPixel.
    ''' </summary>
    Public Function Colores() As Color()
        Dim datos(AnchoFrame * AltoFrame - 1) As Color
        Textura.GetData(0, Fuente(), datos, 0, datos.Length)
        Return datos
    End Function

    Public Sub Draw(ByVal spriteBatch As SpriteBatch, ByVal Col As Color)
        spriteBatch.Draw(Textura, Rectangulo, Fuente(), Col, 0, Vector2.Zero, If(Volteo, SpriteEffects.FlipHorizontally, SpriteEffects.None), 0)
    End Sub
End Class
