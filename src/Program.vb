Imports System

#If WINDOWS OrElse XBOX Then
Module Program
    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread>
    Sub Main(ByVal args As String())
        ' Run returns once the game exits; Using then disposes the game.
        Using game As New Game1()
            game.Run()
        End Using
    End Sub
End Module
#End If
