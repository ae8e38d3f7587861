''' <summary>
''' Holds one record's final time string, P1 and P2 counts, and DQ flag.
''' </summary>
Public Class RaceRecord
    Public Property FinalTimeStr As String
    Public Property P1Count As Integer
    Public Property P2Count As Integer
    Public Property IsDQ As Boolean
End Class
