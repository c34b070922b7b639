' String-array helpers that wrap String.Join and Array.IndexOf as extension methods; the ranged
' Join copies a slice into a new array and passes it to the plain Join.
Imports System.Runtime.CompilerServices

Public Module Array
    <Extension()> _
    Public Function Join(ByVal self() As String, ByVal separator As String) As String
        Return String.Join(separator, self)
    End Function

    <Extension()> _
    Public Function Join(ByVal self() As String, ByVal separator As String, ByVal start As Integer, ByVal length As Integer) As String
        Dim result() As String = New String() {}
        ' The loop runs from start up to length inclusive, so length acts as the last index: start
        ' 1 and length 3 join elements 1, 2 and 3, and a length below start yields an empty
        ' string.
        For i As Integer = start To length
            Dim r As Integer = result.Length
            ReDim Preserve result(r)
            result(r) = self(i)
        Next i
        Return result.Join(separator)
    End Function

    <Extension()> _
    Public Function IndexOf(ByVal self As System.Array, ByVal value As Object) As Integer
        Return System.Array.IndexOf(self, value)
    End Function

    <Extension()> _
    Public Function IndexOf(ByVal self As Object(), ByVal value As Object) As Integer
        Return System.Array.IndexOf(self, value)
    End Function
End Module
