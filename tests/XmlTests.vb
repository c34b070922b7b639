Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports Xunit

Namespace Tests
    ''' <summary>
    ''' A plain class, not derived from XmlBase, that exercises each placement: attribute, tag,
    ''' key/value element under the name "mail", and exclusion.
    ''' </summary>
    Public Class Contact
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Attribute)>
        Public Property Id As Integer = 7
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag)>
        Public Property Name As String = "a<b"
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.TagAttribute, "mail")>
        Public Property Email As String = "x@y"
        <ComponentModel.Xml(False)>
        Public Property Secret As String = "s"
    End Class

    ''' <summary>
    ''' Deriving from XmlBase writes lower-case element and attribute names, as the assertions on
    ''' book, id and title show.
    ''' </summary>
    Public Class Book
        Inherits Xml.XmlBase
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Attribute)>
        Public Property Id As String = "1"
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag, "", True)>
        Public Property Title As String = "a]]>b"
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag)>
        Public Property Tags As String() = {"x", "y"}
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag)>
        Public Property Author As New Author()
    End Class

    Public Class Author
        Inherits Xml.XmlBase
        <ComponentModel.Xml(True, ComponentModel.XmlPropertyType.Tag)>
        Public Property Name As String = "Li & Wang"
    End Class

    ''' <summary>
    ''' MyBase.New loads the file into XmlDocument, so it must run before the loop; the loop then
    ''' copies each child's outer XML into the collection that Write saves back.
    ''' </summary>
    Public Class Users
        Inherits Xml.XmlInstance(Of String)
        Public Sub New(ByVal path As String)
            MyBase.New(path)
            For Each node As System.Xml.XmlNode In XmlDocument.DocumentElement.ChildNodes
                Add(node.OuterXml)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Note has no Xml attribute on any property, so ToXml writes nothing for it and reading its
    ''' XmlAttribute gives No.
    ''' </summary>
    Public Class Note
        <ComponentModel.Edit(True, "text", True, ComponentModel.EditTagType.TextArea)>
        <ComponentModel.WebEditor(True, "rows", "p")>
        Public Property Text As String
        Public Property Title As String
    End Class

    Public Class XmlTests
        <Fact>
        Public Sub ObjectToXml()
            ' The root element takes the type name.
            Dim root As XElement = XElement.Parse(New Contact().ToXml())
            Assert.Equal("Contact", root.Name.LocalName)
            Assert.Equal("7", root.@Id)
            Assert.Equal("a<b", root.<Name>.Value)
            ' By default a TagAttribute property is written as an add element whose key attribute
            ' holds the given name and whose value attribute holds the property value.
            Assert.Equal("x@y", root.<add>.Single().@value)
            Assert.Equal("mail", root.<add>.Single().@key)
            Assert.Empty(root.<Secret>)
            ' The array renames the element, key attribute and value attribute in that order, and
            ' the last argument names the root.
            Dim card As XElement = XElement.Parse(New Contact().ToXml(New String() {"field", "name", "text"}, "card"))
            Assert.Equal("x@y", card.<field>.Single(Function(f) f.@name = "mail").@text)
            Assert.Equal("", New Note().ToXml("Note"))
        End Sub

        <Fact>
        Public Sub XmlBaseDocument()
            ' Passing True and a stylesheet path adds the XML declaration and an xml-stylesheet
            ' instruction ahead of the root.
            Dim text As String = New Book().ToString(True, "s.xsl")
            Assert.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?>", text)
            Assert.Contains("<?xml-stylesheet type=""text/xsl"" href=""s.xsl"" media=""all""?>", text)
            Dim book As XElement = XDocument.Parse(text).Root
            Assert.Equal("book", book.Name.LocalName)
            Assert.Equal("1", book.@id)
            Assert.Equal("a]]>b", book.<title>.Value)
            Assert.Equal(New String() {"x", "y"}, book.<tags>.Select(Function(t) t.Value).ToArray())
            Assert.Equal("Li & Wang", book.<author>.<name>.Value)
        End Sub

        <Fact>
        Public Sub RssFeed()
            Dim feed As New Xml.RSS.Rss()
            feed.Channel.Title = "News"
            feed.Channel.Image.Url = "http://a.example/logo.png"
            ' The second item has no Link; only the titles of both items are checked.
            feed.Channel.Items = {New Xml.RSS.Item With {.Title = "One", .Link = "http://a.example/1"}, New Xml.RSS.Item With {.Title = "Two"}}
            Dim rss As XElement = XDocument.Parse(feed.ToString(True)).Root
            Assert.Equal("2.0", rss.@version)
            Assert.Equal("News", rss.<channel>.<title>.Value)
            Assert.Equal("http://a.example/logo.png", rss.<channel>.<image>.<url>.Value)
            Assert.Equal(New String() {"One", "Two"}, rss.<channel>.<item>.<title>.Select(Function(t) t.Value).ToArray())
        End Sub

        <Fact>
        Public Sub XmlInstanceLoadsAndWrites()
            ' The file is written before Users reads it and is deleted in Finally whatever the
            ' outcome.
            Dim path As String = IO.Path.GetTempFileName()
            Try
                File.WriteAllText(path, "<users><user>a</user></users>")
                Dim users As New Users(path)
                users.Add("<user>b</user>")
                ' Write replaces the file and keeps the root name, so both the loaded user and the
                ' added one come back in order.
                users.Write()
                Dim saved As XElement = XDocument.Load(path).Root
                Assert.Equal("users", saved.Name.LocalName)
                Assert.Equal(New String() {"a", "b"}, saved.<user>.Select(Function(u) u.Value).ToArray())
            Finally
                File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub AttributeModelsCompareAndReadBack()
            ' A parameterless XmlAttribute equals Default and counts as the default, while Yes
            ' does not.
            Assert.Equal(ComponentModel.XmlAttribute.Default, New ComponentModel.XmlAttribute())
            Assert.True(New ComponentModel.XmlAttribute().IsDefaultAttribute())
            Assert.False(ComponentModel.XmlAttribute.Yes.IsDefaultAttribute())
            Dim edit As New ComponentModel.EditAttribute(True, "text", True, ComponentModel.EditTagType.TextArea)
            Dim sameEdit As New ComponentModel.EditAttribute(True, "text", True, ComponentModel.EditTagType.TextArea)
            ' Equal constructor arguments give equal hash codes, and changing only the tag type
            ' breaks equality.
            Assert.Equal(edit.GetHashCode(), sameEdit.GetHashCode())
            Assert.NotEqual(edit, New ComponentModel.EditAttribute(True, "text", True, ComponentModel.EditTagType.Text))
            Assert.True(New ComponentModel.EditAttribute(False).IsDefaultAttribute())
            Assert.False(edit.IsDefaultAttribute())
            Assert.True(New ComponentModel.WebEditorAttribute(False).IsDefaultAttribute())
            Assert.False(New ComponentModel.WebEditorAttribute(True, "rows").IsDefaultAttribute())

            ' These readers work on property descriptors and return the No instances for
            ' properties that carry no attribute.
            Dim properties As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(GetType(Note))
            Assert.Equal(sameEdit, properties("Text").EditAttribute())
            Assert.Equal(New ComponentModel.WebEditorAttribute(True, "rows", "p"), properties("Text").WebEditorAttribute())
            Assert.Equal(ComponentModel.XmlAttribute.No, properties("Text").XmlAttribute())
            Assert.Equal(ComponentModel.EditAttribute.No, properties("Title").EditAttribute())
            Assert.Equal(ComponentModel.WebEditorAttribute.No, properties("Title").WebEditorAttribute())
        End Sub
    End Class
End Namespace
