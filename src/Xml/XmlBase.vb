' XmlBase renders any subclass as XML by reflecting over the properties that carry an Xmlable
' XmlAttribute. ToString emits a root named after the lowercased class and writes Attribute-kind
' properties onto the opening tag and Tag-kind ones as child elements. It recurses into values
' that are themselves direct XmlBase subclasses, so an object graph becomes nested elements.
' ToString(head, style) only adds the XML declaration and a stylesheet instruction before that
' output.
Imports System.ComponentModel
Imports Zenvanex.ComponentModel

Namespace Xml
Public MustInherit Class XmlBase
    Public Overrides Function ToString() As String
        ' Two builders are needed because attributes are found in the same pass as the children,
        ' and the opening tag can only be closed once the loop ends.
        Dim attributes As New System.Text.StringBuilder()
        Dim element As New System.Text.StringBuilder()
        attributes.Append("<" & Me.GetType.Name.ToLower)
        For Each p As System.ComponentModel.PropertyDescriptor In TypeDescriptor.GetProperties(Me)
            Dim attr As ComponentModel.XmlAttribute = p.XmlAttribute
            If (attr IsNot Nothing AndAlso attr.Xmlable = True) Then
                Dim name As String = p.Name.ToLower()
                ' An explicit PropertyName is used verbatim; otherwise the lowercased property
                ' name is used.
                If Not String.IsNullOrEmpty(attr.PropertyName) Then
                    name = attr.PropertyName
                End If
                Select Case attr.PropertyType
                    Case XmlPropertyType.Attribute
                        attributes.Append(" " & name & "=""" & System.Security.SecurityElement.Escape(p.GetValue(Me).ToString()) & """")
                    Case XmlPropertyType.Tag
                        If p.PropertyType.IsArray Then
                            ' Each array element becomes its own element, with no wrapper tag. A
                            ' direct XmlBase subclass names itself, so an Item() yields <item>
                            ' blocks whatever the property is called.
                            For Each obj As Object In CType(p.GetValue(Me), Object())
                                If obj.GetType.BaseType Is GetType(XmlBase) Then
                                    element.Append(obj.ToString())
                                Else
                                    element.Append("<" & name & ">")
                                    If attr.CData Then
                                        element.Append("<![CDATA[")
                                    End If
                                    element.Append(EncodeContent(obj.ToString(), attr.CData))
                                    If attr.CData Then
                                        element.Append("]]>")
                                    End If
                                    element.AppendLine("</" & name & ">")
                                End If
                            Next obj
                        Else
                            ' For a nested object, the tag comes from the value's class rather
                            ' than from name.
                            If p.PropertyType.BaseType Is GetType(XmlBase) Then
                                element.Append(p.GetValue(Me).ToString())
                            Else
                                element.Append("<" & name & ">")
                                If attr.CData Then
                                    element.Append("<![CDATA[")
                                End If
                                element.Append(EncodeContent(p.GetValue(Me).ToString(), attr.CData))
                                If attr.CData Then
                                    element.Append("]]>")
                                End If
                                element.AppendLine("</" & name & ">")
                            End If
                        End If
                End Select
            End If
        Next p
        attributes.AppendLine(">")
        attributes.Append(element.ToString())
        attributes.AppendLine("</" & Me.GetType.Name.ToLower & ">")
        Return attributes.ToString()
    End Function

    Public Overloads Function ToString(ByVal head As Boolean) As String
        Return ToString(head, String.Empty)
    End Function

    Public Overloads Function ToString(ByVal head As Boolean, ByVal style As String) As String
        Dim r As New System.Text.StringBuilder()
        If (head) Then
            r.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        End If
        If (Not String.IsNullOrEmpty(style)) Then
            r.AppendLine("<?xml-stylesheet type=""text/xsl"" href=""" & System.Security.SecurityElement.Escape(style) & """ media=""all""?>")
        End If
        r.Append(Me.ToString())
        Return r.ToString()
    End Function

    ''' <summary>
    ''' In CDATA mode each ]]&gt; is split across two sections: a]]&gt;b is written as
    ''' &lt;![CDATA[a]]]]&gt;&lt;![CDATA[&gt;b]]&gt;, which reads back as a]]&gt;b. Otherwise
    ''' SecurityElement.Escape entity-encodes the text.
    ''' </summary>
    Private Shared Function EncodeContent(ByVal value As String, ByVal cdata As Boolean) As String
        If cdata Then
            Return value.Replace("]]>", "]]]]><![CDATA[>")
        End If
        Return System.Security.SecurityElement.Escape(value)
    End Function
End Class
End Namespace
