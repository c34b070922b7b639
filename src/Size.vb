''' <summary>
''' Integer pair of width and height. ToString writes them as width*height, such as 800*600. The
''' string constructor instead splits on a comma and converts the first two parts, so it expects
''' "800,600" and throws when a part is missing or not numeric.
''' </summary>
Public Structure Size
    Private _Width As Integer
    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
        End Set
    End Property

    Private _Height As Integer
    Public Property Height() As Integer
        Get
            Return _Height
        End Get
        Set(ByVal value As Integer)
            _Height = value
        End Set
    End Property

    Public Overloads Overrides Function ToString() As String
        Return _Width & "*" & _Height
    End Function

    Public Sub New(ByVal w As Integer, ByVal h As Integer)
        _Width = w
        _Height = h
    End Sub

    Public Sub New(ByVal value As String)
        Dim arr() As String = value.Split(","c)
        _Width = CType(arr(0), Integer)
        _Height = CType(arr(1), Integer)
    End Sub
End Structure
