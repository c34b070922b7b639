' ToFixString concatenates the year with zero-padded month, day, hour, minute and second (two
' digits each) and millisecond (three digits) into one digit string, so month 3 becomes "03" and
' millisecond 7 becomes "007".
Imports System.Runtime.CompilerServices

Public Module [Date]
    <Extension()> _
    Public Function ToFixString(ByVal self As Date) As String
        Dim str As String = self.Year.ToString
        str &= [Integer].ToFixLengthString(self.Month, 2)
        str &= [Integer].ToFixLengthString(self.Day, 2)
        str &= [Integer].ToFixLengthString(self.Hour, 2)
        str &= [Integer].ToFixLengthString(self.Minute, 2)
        str &= [Integer].ToFixLengthString(self.Second, 2)
        str &= [Integer].ToFixLengthString(self.Millisecond, 3)
        Return str
    End Function

    <Extension()> _
    Public Function GetEmpty(ByVal self As Date) As Date
        Return Date.Parse("1900-01-01 00:00:00.000")
    End Function

    <Extension()> _
    Public Function IsEmpty(ByVal self As Date) As Boolean
        ' GetEmpty and IsEmpty parse the same sentinel text. The comparison is exact, so any
        ' time-of-day part makes IsEmpty false.
        Return self.CompareTo(Date.Parse("1900-01-01 00:00:00.000")) = 0
    End Function
End Module
