''' <summary>
''' Mutable pair of a name and a value. ToString joins them as name=value through the value's own
''' ToString, which throws when Value is Nothing, as it is in a default instance.
''' </summary>
Public Structure NameValue
    Public Sub New(ByVal n As String, ByVal v As Object)
        _Name = n
        _Value = v
    End Sub

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _Value As Object
    Public Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal value As Object)
            _Value = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _Name & "=" & _Value.ToString
    End Function
End Structure
