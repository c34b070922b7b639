' Two extension methods classify a Char by adding 65536 to its Asc code and comparing the sum
' against fixed hexadecimal ranges. IsChineese tests one overall span, and ToOrderChar maps each
' consecutive sub-range of it to an uppercase letter. Both results depend on the code page that
' Asc uses.
Imports System.Runtime.CompilerServices

Public Module [Char]
    <Extension()> _
    Public Function IsChineese(ByVal self As Char) As Boolean
        Dim c As Integer = 65536 + Asc(self)

        Return c >= &HB0A1 AndAlso c <= &HF351
    End Function

    <Extension()> _
    Public Function ToOrderChar(ByVal self As Char) As Char
        ' A plain letter such as "a" (Asc 97) gives 65633, which is above &HF351, so it falls
        ' through to Nothing. The sub-ranges run contiguously from &HB0A1 to &HF351, the same span
        ' IsChineese accepts.
        Dim c As Integer = 65536 + Asc(self)

        If c >= &HB0A1 And c <= &HB0C4 Then
            Return "A"
        ElseIf c >= &HB0C5 And c <= &HB2C0 Then
            Return "B"
        ElseIf c >= &HB2C1 And c <= &HB4ED Then
            Return "C"
        ElseIf c >= &HB4EE And c <= &HB6E9 Then
            Return "D"
        ElseIf c >= &HB6EA And c <= &HB7A1 Then
            Return "E"
        ElseIf c >= &HB7A2 And c <= &HB8C0 Then
            Return "F"
        ElseIf c >= &HB8C1 And c <= &HB9FD Then
            Return "G"
        ElseIf c >= &HB9FE And c <= &HBBF6 Then
            Return "H"
        ElseIf c >= &HBBF7 And c <= &HBFA5 Then
            Return "J"
        ElseIf c >= &HBFA6 And c <= &HC0AB Then
            Return "K"
        ElseIf c >= &HC0AC And c <= &HC2E7 Then
            Return "L"
        ElseIf c >= &HC2E8 And c <= &HC4C2 Then
            Return "M"
        ElseIf c >= &HC4C3 And c <= &HC5B5 Then
            Return "N"
        ElseIf c >= &HC5B6 And c <= &HC5BD Then
            Return "O"
        ElseIf c >= &HC5BE And c <= &HC6D9 Then
            Return "P"
        ElseIf c >= &HC6DA And c <= &HC8BA Then
            Return "Q"
        ElseIf c >= &HC8BB And c <= &HC8F5 Then
            Return "R"
        ElseIf c >= &HC8F6 And c <= &HCBF9 Then
            Return "S"
        ElseIf c >= &HCBFA And c <= &HCDD9 Then
            Return "T"
        ElseIf c >= &HCDDA And c <= &HCEF3 Then
            Return "W"
        ElseIf c >= &HCEF4 And c <= &HD1B8 Then
            Return "X"
        ElseIf c >= &HD1B9 And c <= &HD4D0 Then
            Return "Y"
        ElseIf c >= &HD4D1 And c <= &HF351 Then
            ' Letters I, U and V have no range of their own, so this last branch covers everything
            ' from &HD4D1 to the upper bound.
            Return "Z"
        Else
            Return Nothing
        End If
    End Function

End Module
