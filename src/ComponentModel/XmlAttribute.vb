' Describes how a property is written to XML: whether it is emitted at all, as which
' XmlPropertyType, under what name, and whether its text goes in a CData section. The constructor
' fixes these values, and read-only properties expose them. Instances compare by value. No, Yes
' and Default are shared instances, and Default is the same object as No.
Namespace ComponentModel
''' <summary>
''' Xml模型
''' </summary>
''' <remarks></remarks>
<AttributeUsage(AttributeTargets.Property)>
Public NotInheritable Class XmlAttribute
    Inherits Attribute
    ''' <summary>
    ''' Every argument is optional, so New XmlAttribute() holds the same values as No and sets
    ''' _isDefault True. Any non-default argument, such as the name "id", makes it False.
    ''' </summary>
    Public Sub New(Optional ByVal able As Boolean = False, Optional ByVal type As XmlPropertyType = XmlPropertyType.Tag, Optional ByVal name As String = "", Optional ByVal data As Boolean = False)
        _Xmlable = able
        _PropertyType = type
        _PropertyName = name
        _CData = data
        _isDefault = Not able AndAlso type = XmlPropertyType.Tag AndAlso name = "" AndAlso Not data
    End Sub

    Private _Xmlable As Boolean

    ''' <summary>
    ''' 能否生成Xml
    ''' </summary>
    Public ReadOnly Property Xmlable() As Boolean
        Get
            Return _Xmlable
        End Get
    End Property


    Private _PropertyType As XmlPropertyType

    ''' <summary>
    ''' 属性生成方式
    ''' </summary>
    Public ReadOnly Property PropertyType() As XmlPropertyType
        Get
            Return _PropertyType
        End Get
    End Property


    Private _PropertyName As String

    ''' <summary>
    ''' 属性名称
    ''' </summary>
    Public ReadOnly Property PropertyName() As String
        Get
            Return _PropertyName
        End Get
    End Property

    Private _CData As Boolean

    ''' <summary>
    ''' 是否使用CData
    ''' </summary>
    Public ReadOnly Property CData() As Boolean
        Get
            Return _CData
        End Get
    End Property


    ''' <summary>
    ''' No and Yes differ only in Xmlable; both use Tag, an empty name and no CData.
    ''' </summary>
    Public Shared ReadOnly No As XmlAttribute = New XmlAttribute(False, XmlPropertyType.Tag, "", False)
    Public Shared ReadOnly Yes As XmlAttribute = New XmlAttribute(True, XmlPropertyType.Tag, "", False)
    Public Shared ReadOnly [Default] As XmlAttribute = No

    ''' <summary>
    ''' All four values must match, so New XmlAttribute(True) equals Yes because its other arguments
    ''' default to the same values.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Object.ReferenceEquals(obj, Me) Then
            Return True
        End If

        Dim attribute As XmlAttribute = TryCast(obj, XmlAttribute)
        Return attribute IsNot Nothing AndAlso attribute.Xmlable = Xmlable AndAlso attribute.PropertyType = PropertyType AndAlso attribute.PropertyName = PropertyName AndAlso attribute.CData = CData
    End Function

    ''' <summary>
    ''' Built from the same four fields Equals compares, keeping equal instances' hash codes equal.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _Xmlable.GetHashCode() Xor _PropertyType.GetHashCode() Xor _PropertyName.GetHashCode() Xor _CData.GetHashCode()
    End Function

    Private _isDefault As Boolean

    ''' <summary>
    ''' True for values equal to No and Default: not Xmlable, Tag, unnamed, no CData.
    ''' </summary>
    Public Overrides Function IsDefaultAttribute() As Boolean
        Return Equals([Default]) OrElse _isDefault
    End Function
End Class
End Namespace
