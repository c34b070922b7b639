' Declares a generic contract to look up, list, create, update and delete instances of T, with
' lookups keyed by NameValue arrays.
Namespace Data
    Public Interface IInstances(Of T)
        Function GetInstance(ByVal keys As NameValue()) As T
        ''' <summary>
        ''' The orderBy and paging arguments default to empty and zero, and each implementation
        ''' decides what those defaults mean.
        ''' </summary>
        Function GetInstances(ByVal keys As NameValue(), Optional ByVal orderBy As String = "", Optional ByVal page As Integer = 0, Optional ByVal pageCount As Integer = 0) As T()
        Function GetAllInstance(Optional ByVal orderBy As String = "", Optional ByVal page As Integer = 0, Optional ByVal pageCount As Integer = 0) As T()
        Function CreateInstance(ByVal value As T) As Boolean
        Function UpdateInstance(ByVal value As T) As Boolean
        Function DeleteInstance(ByVal value As T) As Boolean
    End Interface
End Namespace
