''' <summary>
''' Left-pads an integer's decimal text with zeros to at least length characters: 7 with length 3
''' gives "007", and longer text is returned unchanged.
''' </summary>
Public Module [Integer]

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToFixLengthString(ByVal self As Integer, ByVal length As Integer) As String
        Dim s As String = self.ToString()
        If (s.Length < length) Then
            For r As Integer = 0 To length - s.Length - 1
                s = "0" & s
            Next r
        End If
        Return s
    End Function

End Module
