Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

''' <summary>
''' A button on the final screen: an image at a position that the mouse clicks.
''' </summary>
Public Class cBoton
    Private Textura As Texture2D
    Private Rect As Rectangle

    Public Sub New(ByVal Tex As Texture2D, ByVal Posicion As Vector2)
        Textura = Tex
        Rect = New Rectangle(CInt(Posicion.X), CInt(Posicion.Y), Tex.Width, Tex.Height)
    End Sub

    ''' <summary>
    ''' True while the left button is down over the image.
    ''' </summary>
    Public Function Clic(ByVal Raton As MouseState) As Boolean
        Return Raton.LeftButton = ButtonState.Pressed And Rect.Contains(Raton.X, Raton.Y)
    End Function

    Public Sub Draw(ByVal spriteBatch As SpriteBatch)
        spriteBatch.Draw(Textura, Rect, Color.White)
    End Sub
End Class
