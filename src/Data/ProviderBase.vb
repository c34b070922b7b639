' An abstract base creates and caches data-access objects for one model by reflection. NewInstance
' builds an object either through the naming pattern in Activator or, when Provider is set, from a
' format string. GetInstance caches those objects in the NameObjectCollectionBase storage, keyed
' by a type name built from the model and the DataType app setting. The constructor loads the
' model's provider object once, and InvokeMethod calls members through that object's type.
Imports System.Configuration
Imports System.Collections.Specialized
Imports System.Reflection

Namespace Data
Public MustInherit Class ProviderBase
    Inherits NameObjectCollectionBase

    ''' <summary>
    ''' GetProviderInstance returns Nothing on any failure instead of throwing, so construction goes
    ''' ahead even when the provider type cannot be loaded.
    ''' </summary>
    Public Sub New(ByVal model As String)
        _ModelName = model
        _Provider = String.Empty
        _ProviderInstance = Activator.GetProviderInstance(_ModelName)
    End Sub

    Private _ModelName As String
    Private _ProviderInstance As Object
    Private _Provider As String

    Public Property Provider() As String
        Get
            Return _Provider
        End Get
        Set(ByVal value As String)
            _Provider = value
        End Set
    End Property

    Public ReadOnly Property ModelName() As String
        Get
            Return _ModelName
        End Get
    End Property

    ''' <summary>
    ''' Read from configuration on every access, so a changed setting affects later lookups and
    ''' cache keys.
    ''' </summary>
    Public ReadOnly Property DataType() As String
        Get
            Return ConfigurationManager.AppSettings("DataType")
        End Get
    End Property

    ''' <summary>
    ''' When Provider is empty, the type comes from the Zenvanex naming pattern. Otherwise Provider
    ''' is a format string whose {0} receives className; for example, "My.Data.{0},My.Data" with
    ''' "User" yields "My.Data.User,My.Data".
    ''' </summary>
    Public Function NewInstance(Of T)(ByVal className As String) As T
        If [String].IsNullOrEmpty(_Provider) Then
            Return CType(Activator.GetDataInstance(_ModelName, DataType, className), T)
        Else
            Dim typeName As String = String.Format(_Provider, className)
            Return CType(System.Activator.CreateInstance(System.Type.GetType(typeName, False, True)), T)
        End If
    End Function

    ''' <summary>
    ''' The key always follows the Zenvanex pattern, even when Provider is set. If creation yields
    ''' Nothing, BaseGet keeps returning Nothing, so each later call tries creating the instance
    ''' again.
    ''' </summary>
    Public Function GetInstance(Of T)(ByVal className As String) As T
        Dim key As String = "Zenvanex." & _ModelName & ".Data." & DataType & "." & className
        If BaseGet(key) Is Nothing Then
            BaseAdd(key, NewInstance(Of T)(className))
        End If

        Return CType(BaseGet(key), T)
    End Function

    ''' <summary>
    ''' Members are looked up on the provider instance's runtime type, while target is passed
    ''' separately; it can be that instance, another object, or Nothing for shared members.
    ''' </summary>
    Public Function InvokeMethod(ByVal name As String, ByVal flags As BindingFlags, ByVal target As Object, ByVal args() As Object) As Object
        Return _ProviderInstance.GetType().InvokeMember(name, flags, Nothing, target, args)
    End Function
End Class
End Namespace
