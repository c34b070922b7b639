' Classes describing an RSS 2.0 document for XmlBase to serialize: Rss holds a Channel, which
' holds an Image and an array of Item. Each class derives directly from XmlBase, so ToString on an
' Rss walks the whole tree. It emits <rss version="2.0"> containing a <channel> element with its
' <image> and <item> children, and the tag names come from the lowercased class names.
Namespace Xml.RSS
''' <summary>
''' Root object. ToString(True) on it puts the XML declaration first, and ToString(True, style) also
''' adds a stylesheet instruction.
''' </summary>
Public NotInheritable Class Rss
    Inherits XmlBase

    ''' <summary>
    ''' Written as the version attribute on &lt;rss&gt;. The setter stores nothing, so the field
    ''' keeps its initial value.
    ''' </summary>
    Private _version As String = "2.0"
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Attribute, "", False)> _
    Public Property Version() As String
        Get
            Return _version
        End Get
        Set(ByVal value As String)
            'forever 2.0
        End Set
    End Property
    ''' <summary>
    ''' Starts as a new Channel so serialization finds an object. Setting it to Nothing makes
    ''' XmlBase throw when it calls ToString on the value.
    ''' </summary>
    Private _channel As New Channel()
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Channel() As Channel
        Get
            Return _channel
        End Get
        Set(ByVal value As Channel)
            _channel = value
        End Set
    End Property
End Class

''' <summary>
''' Every field starts as String.Empty or a new object, and an empty field still renders as an empty
''' element. XmlBase.ToString calls ToString on each serialized value, so assigning Nothing to any
''' of these properties makes serialization throw.
''' </summary>
Public NotInheritable Class Channel
    Inherits XmlBase

    Private _title As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    ''' <summary>
    ''' Image is an XmlBase, so it is written through Image.ToString as an &lt;image&gt; element,
    ''' and the property name plays no part.
    ''' </summary>
    Private _image As New Image()
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
        End Set
    End Property

    Private _description As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Private _link As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Link() As String
        Get
            Return _link
        End Get
        Set(ByVal value As String)
            _link = value
        End Set
    End Property

    Private _language As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Language() As String
        Get
            Return _language
        End Get
        Set(ByVal value As String)
            _language = value
        End Set
    End Property

    Private _generator As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Generator() As String
        Get
            Return _generator
        End Get
        Set(ByVal value As String)
            _generator = value
        End Set
    End Property

    ''' <summary>
    ''' Ttl is kept as text and written exactly as set, with no numeric check.
    ''' </summary>
    Private _ttl As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Ttl() As String
        Get
            Return _ttl
        End Get
        Set(ByVal value As String)
            _ttl = value
        End Set
    End Property

    Private _copyright As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Copyright() As String
        Get
            Return _copyright
        End Get
        Set(ByVal value As String)
            _copyright = value
        End Set
    End Property

    ''' <summary>
    ''' The explicit "pubDate" keeps the camel-case element name. Properties that pass an empty name
    ''' are written lowercased, which here would give pubdate.
    ''' </summary>
    Private _pubDate As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "pubDate", False)> _
    Public Property PubDate() As String
        Get
            Return _pubDate
        End Get
        Set(ByVal value As String)
            _pubDate = value
        End Set
    End Property

    Private _category As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Category() As String
        Get
            Return _category
        End Get
        Set(ByVal value As String)
            _category = value
        End Set
    End Property

    ''' <summary>
    ''' Each Item is emitted as its own &lt;item&gt; element directly inside &lt;channel&gt;, with
    ''' no &lt;items&gt; wrapper, and the empty default array emits none. Adding items means
    ''' assigning a new, larger array.
    ''' </summary>
    Private _items As Item() = New Item() {}
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Items() As Item()
        Get
            Return _items
        End Get
        Set(ByVal value As Item())
            _items = value
        End Set
    End Property
End Class

''' <summary>
''' Nested in Channel; its Title, Link and Url become &lt;title&gt;, &lt;link&gt; and &lt;url&gt;
''' children of &lt;image&gt;.
''' </summary>
Public NotInheritable Class Image
    Inherits XmlBase

    Private _title As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Private _link As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Link() As String
        Get
            Return _link
        End Get
        Set(ByVal value As String)
            _link = value
        End Set
    End Property

    Private _url As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Url() As String
        Get
            Return _url
        End Get
        Set(ByVal value As String)
            _url = value
        End Set
    End Property

End Class

''' <summary>
''' One feed entry. Channel.Items renders each instance as an &lt;item&gt; element holding its eight
''' tag properties.
''' </summary>
Public NotInheritable Class Item
    Inherits XmlBase

    Private _title As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Private _link As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Link() As String
        Get
            Return _link
        End Get
        Set(ByVal value As String)
            _link = value
        End Set
    End Property

    Private _author As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Author() As String
        Get
            Return _author
        End Get
        Set(ByVal value As String)
            _author = value
        End Set
    End Property

    ''' <summary>
    ''' Guid is plain text written as an element value; nothing here generates or checks it.
    ''' </summary>
    Private _guid As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Guid() As String
        Get
            Return _guid
        End Get
        Set(ByVal value As String)
            _guid = value
        End Set
    End Property

    Private _category As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Category() As String
        Get
            Return _category
        End Get
        Set(ByVal value As String)
            _category = value
        End Set
    End Property

    Private _pubDate As String = String.Empty
    ''' <summary>
    ''' Uses the same explicit pubDate name as Channel.PubDate.
    ''' </summary>
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "pubDate", False)> _
    Public Property PubDate() As String
        Get
            Return _pubDate
        End Get
        Set(ByVal value As String)
            _pubDate = value
        End Set
    End Property

    Private _comments As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", False)> _
    Public Property Comments() As String
        Get
            Return _comments
        End Get
        Set(ByVal value As String)
            _comments = value
        End Set
    End Property

    Private _description As String = String.Empty
    <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)> _
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

End Class
End Namespace
