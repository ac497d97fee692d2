''' <summary>
''' Plays the session sounds (WAV files) one after another, each to its end, in the order they
''' were queued. A background thread plays them, so the caller's clock keeps ticking.
''' </summary>
Public Class CPlaySound
    Dim soundQ As New Queue(Of String)
    Dim playing As Boolean = False

    Public Sub SetSoundQ(ByVal fileName As String)
        SyncLock soundQ
            soundQ.Enqueue(fileName)
            If playing Then Exit Sub
            playing = True
        End SyncLock
        Dim player As New System.Threading.Thread(AddressOf PlayQ)
        player.IsBackground = True
        player.Start()
    End Sub

    Private Sub PlayQ()
        Dim fileName As String
        Do
            SyncLock soundQ
                If soundQ.Count = 0 Then
                    playing = False
                    Exit Sub
                End If
                fileName = soundQ.Dequeue()
            End SyncLock
            ' A missing or unreadable file is skipped, and the rest of the queue still plays.
            Try
                Using sound As New System.Media.SoundPlayer(fileName)
                    sound.PlaySync()
                End Using
            Catch ex As Exception
            End Try
        Loop
    End Sub
End Class
