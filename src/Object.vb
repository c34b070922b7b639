' ToXml extensions turn an object's properties into an XML fragment, driven by the XmlAttribute on
' each property descriptor. The three short overloads fill in defaults and all end in the full
' overload. That overload sorts properties into root attributes, child elements or key/value rows
' and escapes each value through EscapeValue.
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Xml

Public Module [Object]
    <Extension()> _
    Public Function ToXml(ByVal self As Object) As String
        ' The root name defaults to the runtime type's short Name, and an empty tagName array
        ' makes key/value rows fall back to add, key and value.
        Return ToXml(self, New String() {}, self.GetType.Name)
    End Function

    <Extension()> _
    Public Function ToXml(ByVal self As Object, ByVal tagName() As String) As String
        Return ToXml(self, tagName, self.GetType.Name)
    End Function

    <Extension()> _
    Public Function ToXml(ByVal self As Object, ByVal rootName As String) As String
        Return ToXml(self, New String() {}, rootName)
    End Function

    ''' <summary>
    ''' Attribute-kind properties are collected on the root tag, and Tag and TagAttribute kinds
    ''' become child lines. With neither, the result is an empty string.
    ''' </summary>
    <Extension()> _
    Public Function ToXml(ByVal self As Object, ByVal tagName() As String, ByVal rootName As String) As String
        Dim xml As New System.Text.StringBuilder
        Dim attributes As String = ""
        For Each p As System.ComponentModel.PropertyDescriptor In TypeDescriptor.GetProperties(self)
            Dim attr As ComponentModel.XmlAttribute = p.XmlAttribute
            If (attr.Xmlable = True) Then
                Select Case attr.PropertyType
                    Case ComponentModel.XmlPropertyType.Attribute
                        ' A non-empty PropertyName replaces the property's own name in the output.
                        ' Names are written unescaped; only values pass through EscapeValue.
                        If (attr.PropertyName = "") Then
                            attributes += (" " & p.Name & "=""" & EscapeValue(p.GetValue(self).ToString()) & """")
                        Else
                            attributes += (" " & attr.PropertyName & "=""" & EscapeValue(p.GetValue(self).ToString()) & """")
                        End If
                    Case ComponentModel.XmlPropertyType.Tag
                        If (attr.PropertyName = "") Then
                            xml.AppendLine("<" & p.Name & ">" & EscapeValue(p.GetValue(self).ToString()) & "</" & p.Name & ">")
                        Else
                            xml.AppendLine("<" & attr.PropertyName & ">" & EscapeValue(p.GetValue(self).ToString()) & "</" & attr.PropertyName & ">")
                        End If
                    Case ComponentModel.XmlPropertyType.TagAttribute
                        ' Fewer than three names replaces the whole array, so a property Id with
                        ' value 5 becomes <add key="Id" value="5"/>.
                        If tagName.Length < 3 Then
                            tagName = New String() {"add", "key", "value"}
                        End If
                        If (attr.PropertyName = "") Then
                            xml.AppendLine("<" & tagName(0) & " " & tagName(1) & "=""" & p.Name & """ " & tagName(2) & "=""" & EscapeValue(p.GetValue(self).ToString()) & """/>")
                        Else
                            xml.AppendLine("<" & tagName(0) & " " & tagName(1) & "=""" & attr.PropertyName & """ " & tagName(2) & "=""" & EscapeValue(p.GetValue(self).ToString()) & """/>")
                        End If
                End Select
            End If
        Next
        If (Not [String].IsNullOrEmpty(xml.ToString())) Then
            ' Each child line already ends in a newline, so the extra vbNewLine leaves a blank
            ' line before the closing tag. With Id as an attribute and Name "a&b" as a tag, the
            ' result is <T Id="5">, then <Name>a&amp;b</Name>, a blank line and </T>.
            Return "<" & rootName & attributes & ">" + vbNewLine + xml.ToString() + vbNewLine + "</" & rootName & ">"
        ElseIf (Not [String].IsNullOrEmpty(attributes)) Then
            Return "<" & rootName & attributes & "/>"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' SecurityElement.Escape turns &lt;, &gt;, &amp;, the double quote and the apostrophe into
    ''' entity references.
    ''' </summary>
    Private Function EscapeValue(ByVal value As String) As String
        Return System.Security.SecurityElement.Escape(value)
    End Function
End Module
