' Keeps a typed collection bound to an XML file. The protected constructor loads the file into an
' XmlDocument. Write rewrites the same path from the collection, adding a UTF-8 declaration and
' then calling the overridable RenderContents.
Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.IO
Imports System.Text

Namespace Xml
    Public Class XmlInstance(Of T)
        Inherits Collection(Of T)

        Private _Path As String
        Private _XmlDocument As XmlDocument

        Private Sub New()
        End Sub

        Protected Sub New(ByVal filePath As String)
            _Path = filePath

            _XmlDocument = New XmlDocument()
            _XmlDocument.Load(_Path)
        End Sub

        Public Overridable ReadOnly Property RootNodeName() As String
            Get
                ' Uses the runtime type, so a subclass named Orders gives orders, while the
                ' generic class itself gives xmlinstance`1.
                Return Me.GetType().Name.ToLower()
            End Get
        End Property

        Protected ReadOnly Property XmlDocument() As XmlDocument
            Get
                Return _XmlDocument
            End Get
        End Property

        Public Sub Write()
            Dim content As New StringBuilder()
            content.AppendLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
            Me.RenderContents(content)
            ' FileMode.Create truncates an existing file, so earlier content is fully replaced.
            Using outputStream As New FileStream(Me._Path, FileMode.Create, FileAccess.Write)
                Dim buff() As Byte = Encoding.UTF8.GetBytes(content.ToString())
                outputStream.Write(buff, 0, buff.Length)
                outputStream.Close()
            End Using
        End Sub

        Public Overridable Sub RenderContents(ByVal writer As StringBuilder)
            writer.AppendLine("<" & RootNodeName & ">")
            For Each item As T In Items
                ' Item text is not escaped, so each item's ToString must already be well-formed
                ' XML.
                writer.AppendLine(item.ToString())
            Next
            writer.AppendLine("</" & RootNodeName & ">")
        End Sub

        Public Shared Function GetInstance() As XmlInstance(Of T)
            Return New XmlInstance(Of T)()
        End Function
    End Class
End Namespace
