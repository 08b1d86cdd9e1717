Imports System.Reflection
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One Game1 in a window of its own (the tests run under Xvfb), played frame by frame with keys
''' held down, and read through its private fields.
''' </summary>
Public Class Partida
    Implements IDisposable

    Public ReadOnly Juego As New MKirby.Game1()
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Sub New()
        Juego.IsFixedTimeStep = False
        Juego.RunOneFrame()
    End Sub

    ''' <summary>A game started from the title with Enter on Jugar.</summary>
    Public Shared Function Jugando() As Partida
        Dim p As New Partida()
        p.Pulsa(Keys.Enter)
        Return p
    End Function

    ''' <summary>Runs n frames with the keys held, then lets them go.</summary>
    Public Sub Frames(n As Integer, ParamArray teclas() As Keys)
        Teclado(teclas)
        For i As Integer = 1 To n
            Juego.RunOneFrame()
        Next
        Teclado()
    End Sub

    ''' <summary>Presses each key in turn for a frame, then lets go of it for a third of a second.</summary>
    Public Sub Pulsa(ParamArray teclas() As Keys)
        For Each t As Keys In teclas
            Frames(1, t)
            Frames(20)
        Next
    End Sub

    Private Shared Sub Teclado(ParamArray teclas() As Keys)
        GetType(Keyboard).GetMethod("SetKeys", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, {New List(Of Keys)(teclas)})
    End Sub

    ''' <summary>
    ''' Clicks at (x, y) of the window: the pointer goes there and xdotool holds the left button
    ''' down for one frame.
    ''' </summary>
    Public Sub Clic(x As Integer, y As Integer)
        Mouse.SetPosition(x, y)
        Process.Start("xdotool", "mousedown 1").WaitForExit()
        Juego.RunOneFrame()
        Process.Start("xdotool", "mouseup 1").WaitForExit()
        Juego.RunOneFrame()
    End Sub

    Public Function Campo(Of T)(nombre As String) As T
        Return CType(GetType(MKirby.Game1).GetField(nombre, Flags).GetValue(Juego), T)
    End Function

    Public Sub Pon(nombre As String, valor As Object)
        GetType(MKirby.Game1).GetField(nombre, Flags).SetValue(Juego, valor)
    End Sub

    ''' <summary>A field of element i of an array of ItemVarios (ItemE, ItemF).</summary>
    Public Function Item(Of T)(arreglo As String, i As Integer, nombre As String) As T
        Dim e As Object = Campo(Of Array)(arreglo).GetValue(i)
        Return CType(e.GetType().GetField(nombre, Flags).GetValue(e), T)
    End Function

    Public Sub Llama(nombre As String, ParamArray args() As Object)
        GetType(MKirby.Game1).GetMethod(nombre, Flags).Invoke(Juego, args)
    End Sub

    Public Function Enemigo(n As Integer) As MKirby.Animacion
        Return Campo(Of MKirby.Animacion())("Enemigos")(n)
    End Function

    ''' <summary>Puts Kirby at (x, y) and runs one frame.</summary>
    Public Sub Kirby(x As Single, y As Single)
        Pon("Pos1", New Vector2(x, y))
        Frames(1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Juego.Dispose()
    End Sub
End Class
