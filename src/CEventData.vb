''' <summary>
''' One session of the timetable: a row of timeTable.csv, with the delay already added to its times.
''' </summary>
Public Class CEventData
    Public StartTime As Date
    Public EndTime As Date
    Public EventName As String
    Public StartSound As String
    Public EndSound As String
    Public StartSoundPlayed As Boolean
    Public EndSoundPlayed As Boolean
End Class
