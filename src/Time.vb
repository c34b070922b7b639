''' <summary>
''' Plain value holding hour, minute, second and millisecond, with no range checks; the
''' three-argument constructor chains to the four-argument one with 0 milliseconds. ToString
''' zero-pads each part through Integer.ToFixLengthString, so 9, 5, 3 and 7 give "09:05:03.007".
''' Values wider than the padding, such as 120 minutes, are written in full rather than wrapped.
''' </summary>
Public Structure Time
    Public Sub New(ByVal h As Integer, ByVal m As Integer, ByVal s As Integer)
        Me.New(h, m, s, 0)
    End Sub

    Public Sub New(ByVal h As Integer, ByVal m As Integer, ByVal s As Integer, ByVal ms As Integer)
        _Hour = h
        _Minute = m
        _Second = s
        _Millisecond = ms
    End Sub

    Private _Hour As Integer
    Public Property Hour() As Integer
        Get
            Return _Hour
        End Get
        Set(ByVal value As Integer)
            _Hour = value
        End Set
    End Property

    Private _Minute As Integer
    Public Property Minute() As Integer
        Get
            Return _Minute
        End Get
        Set(ByVal value As Integer)
            _Minute = value
        End Set
    End Property

    Private _Second As Integer
    Public Property Second() As Integer
        Get
            Return _Second
        End Get
        Set(ByVal value As Integer)
            _Second = value
        End Set
    End Property

    Private _Millisecond As Integer
    Public Property Millisecond() As Integer
        Get
            Return _Millisecond
        End Get
        Set(ByVal value As Integer)
            _Millisecond = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return [Integer].ToFixLengthString(_Hour, 2) & ":" & [Integer].ToFixLengthString(_Minute, 2) & ":" & [Integer].ToFixLengthString(_Second, 2) & "." & [Integer].ToFixLengthString(_Millisecond, 3)
    End Function
End Structure
