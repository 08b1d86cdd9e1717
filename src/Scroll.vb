Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Public Class Scroll
    ''' <summary>
    ''' Twelve entries, 0 to 11; the loops hard-code 11, so resize both together.
    ''' </summary>
    Private Fondos(11) As Texture2D
    Public MoverX(11) As Vector2 ' parallax x
    Private Speed As Integer
    Private Width As Integer
    Private Height As Integer
    Public Imagen As Texture2D
    Public x1, y1 As Integer
    Public RectImagen As Rectangle

    ''' <summary>
    ''' Sets the panels, alternating Textura1 and Textura2 side by side from x 0, and the speed
    ''' that Update moves them by. Imagen is Textura1, for a scroll that carries one image at x1, y1.
    ''' </summary>
    Public Sub Load(Textura1 As Texture2D, Textura2 As Texture2D, Velocidad As Integer)
        Speed = Velocidad
        Width = Textura1.Width
        Height = Textura1.Height
        Imagen = Textura1
        For i As Int16 = 0 To 11
            If i Mod 2 = 0 Then
                Fondos(i) = Textura1
            Else
                Fondos(i) = Textura2
            End If
            MoverX(i) = New Vector2(i * Width, 0)
        Next
    End Sub

    Public Sub Update(gameTime As GameTime, Direccion As Int16)
        ' Move all the Fondos[i] to the left or to the right, depending on the direction
        For i As Int16 = 0 To 11
            ' Only 1 moves left; any other value, 0 included, moves right.
            If Direccion = 1 Then
                MoverX(i).X -= Speed
            Else
                MoverX(i).X += Speed
            End If
        Next
        If Direccion = 1 Then
            x1 -= Speed
        Else
            x1 += Speed
        End If
    End Sub

    Public Sub Draw(ByVal spriteBatch As SpriteBatch)
        For i As Int16 = 0 To 11
            ' Later indices draw over earlier ones, so index 0 sits furthest back.
            spriteBatch.Draw(Fondos(i), MoverX(i), Color.White)
        Next
    End Sub
    Public Sub Draw2(ByVal spriteBatch As SpriteBatch)
        spriteBatch.Draw(Imagen, New Vector2(x1, y1), Color.White)
    End Sub
End Class
