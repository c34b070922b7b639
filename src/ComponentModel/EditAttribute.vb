' Two attribute classes carry per-member editing settings whose values never change after
' construction. EditAttribute holds edit, list-edit, name, tag-type and read-only values.
' WebEditorAttribute holds an edit flag plus attribute and child strings. Each takes all its
' values in the constructor and exposes them through read-only properties. Both compare by value
' and offer shared No and Yes instances, with Default being the same object as No. Both report
' IsDefaultAttribute as true when their values match No.
Imports System.Runtime.InteropServices
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace ComponentModel
''' <summary>
''' 编辑模型
''' </summary>
''' <remarks></remarks>
<AttributeUsage(AttributeTargets.All)>
Public NotInheritable Class EditAttribute
    Inherits Attribute
    ''' <summary>
    ''' Only able is required and every other argument has a default. _isDefault is computed once
    ''' here from the arguments. For example, New EditAttribute(False) sets it True, while New
    ''' EditAttribute(False, "Title") sets it False because the name differs.
    ''' </summary>
    Public Sub New(ByVal able As Boolean, Optional ByVal name As String = "", Optional ByVal list As Boolean = False, Optional ByVal tag As EditTagType = EditTagType.Normal, Optional ByVal read As Boolean = False)
        _Editable = able
        _ListEditable = list
        _PropertyName = name
        _TagType = tag
        _ReadOnly = read
        _isDefault = Not able AndAlso Not list AndAlso name = "" AndAlso tag = EditTagType.Normal AndAlso Not read
    End Sub

    Private _Editable As Boolean

    ''' <summary>
    ''' 能否编辑
    ''' </summary>
    Public ReadOnly Property Editable() As Boolean
        Get
            Return _Editable
        End Get
    End Property

    Private _ListEditable As Boolean

    ''' <summary>
    ''' 能否作为列表编辑
    ''' </summary>
    Public ReadOnly Property ListEditable() As Boolean
        Get
            Return _ListEditable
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

    Private _TagType As EditTagType

    ''' <summary>
    ''' 标签类型
    ''' </summary>
    Public ReadOnly Property TagType() As EditTagType
        Get
            Return _TagType
        End Get
    End Property

    Private _ReadOnly As Boolean

    ''' <summary>
    ''' 是否只读
    ''' </summary>
    Public ReadOnly Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Default is assigned the No instance itself, so ReferenceEquals(Default, No) is True and both
    ''' carry all-default values.
    ''' </summary>
    Public Shared ReadOnly No As EditAttribute = New EditAttribute(False)
    Public Shared ReadOnly Yes As EditAttribute = New EditAttribute(True)
    Public Shared ReadOnly [Default] As EditAttribute = No

    ''' <summary>
    ''' Two instances are equal when all five property values match, so a separately built New
    ''' EditAttribute(False) equals No.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Object.ReferenceEquals(obj, Me) Then
            Return True
        End If

        Dim attribute As EditAttribute = TryCast(obj, EditAttribute)
        Return attribute IsNot Nothing AndAlso attribute.Editable = Editable AndAlso attribute.ListEditable = ListEditable AndAlso attribute.PropertyName = PropertyName AndAlso attribute.TagType = TagType AndAlso attribute.[ReadOnly] = [ReadOnly]
    End Function


    ''' <summary>
    ''' Combines the same five fields that Equals compares, so equal instances produce equal hash
    ''' codes.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _Editable.GetHashCode() Xor _ListEditable.GetHashCode() Xor _PropertyName.GetHashCode() Xor _TagType.GetHashCode() Xor _ReadOnly.GetHashCode()
    End Function

    Private _isDefault As Boolean

    ''' <summary>
    ''' True when the values equal Default (the No instance), or when the constructor found every
    ''' argument at its default value.
    ''' </summary>
    Public Overrides Function IsDefaultAttribute() As Boolean
        Return Equals([Default]) OrElse _isDefault
    End Function
End Class

''' <summary>
''' Equals compares Editable, Attributes and Children.
''' </summary>
<AttributeUsage(AttributeTargets.All)>
Public NotInheritable Class WebEditorAttribute
    Inherits Attribute
    ''' <summary>
    ''' _isDefault is True only when able is False and both strings are empty, which are the values
    ''' No holds.
    ''' </summary>
    Public Sub New(ByVal able As Boolean, Optional ByVal att As String = "", Optional ByVal child As String = "")
        _Editable = able
        _Attributes = att
        _Children = child
        _isDefault = Not able AndAlso att = "" AndAlso child = ""
    End Sub

    Private _Editable As Boolean

    ''' <summary>
    ''' 能否编辑
    ''' </summary>
    Public ReadOnly Property Editable() As Boolean
        Get
            Return _Editable
        End Get
    End Property

    Private _Attributes As String

    ''' <summary>
    ''' 属性名称
    ''' </summary>
    Public ReadOnly Property Attributes() As String
        Get
            Return _Attributes
        End Get
    End Property

    Private _Children As String

    Public ReadOnly Property Children() As String
        Get
            Return _Children
        End Get
    End Property

    Public Shared ReadOnly No As WebEditorAttribute = New WebEditorAttribute(False)
    Public Shared ReadOnly Yes As WebEditorAttribute = New WebEditorAttribute(True)
    Public Shared ReadOnly [Default] As WebEditorAttribute = WebEditorAttribute.No

    ''' <summary>
    ''' Editable, Attributes and Children must all match, so New WebEditorAttribute(True) equals
    ''' Yes.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Object.ReferenceEquals(obj, Me) Then
            Return True
        End If

        Dim attribute As WebEditorAttribute = TryCast(obj, WebEditorAttribute)
        Return attribute IsNot Nothing AndAlso attribute.Editable = Editable AndAlso attribute.Attributes = Attributes AndAlso attribute.Children = Children
    End Function


    ''' <summary>
    ''' Uses the same three fields as Equals, so equal instances hash alike.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _Editable.GetHashCode() Xor _Attributes.GetHashCode() Xor _Children.GetHashCode()
    End Function

    Private _isDefault As Boolean

    ''' <summary>
    ''' True for any instance whose values match No, whether it is the shared instance or a
    ''' separately built one.
    ''' </summary>
    Public Overrides Function IsDefaultAttribute() As Boolean
        Return Equals([Default]) OrElse _isDefault
    End Function
End Class
End Namespace
