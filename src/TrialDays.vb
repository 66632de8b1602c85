' Returns a fixed trial length of 20, independent of ExpireDays.
Imports System

Public Class TrialDays
    Public Shared Function GetTrialDays() As Byte
        Return 20
    End Function
End Class
