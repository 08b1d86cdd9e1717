Imports System
Imports Microsoft.Xna.Framework.Media
Public Class PlaySongs
    Public Shared Sub PlayMusic(ByVal gameplayMusic As Song)
        Try

            ' Use the song's Play method to play it
            MediaPlayer.Play(gameplayMusic)

            'Loop the Currently Playing Song
            MediaPlayer.IsRepeating = True
        Catch ex As Exception

            ' If Play fails, repeating is never turned on, and the error shows in a message box
            ' instead.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error Reproductor Windows")
        End Try
    End Sub

    Public Shared Sub StopMusic()
        MediaPlayer.Stop()
    End Sub
End Class
