''' <summary>
''' Each extension method indexes a PropertyDescriptor's Attributes collection by one attribute type
''' and TryCasts the result to that type. XmlAttribute is the lookup that both Object.ToXml and
''' XmlBase.ToString use to decide whether and how each property is serialized.
''' </summary>
Public Module PropertyDescriptor

    <System.Runtime.CompilerServices.Extension()> _
    Public Function XmlAttribute(ByVal self As System.ComponentModel.PropertyDescriptor) As ComponentModel.XmlAttribute
        Return TryCast(self.Attributes(GetType(ComponentModel.XmlAttribute)), ComponentModel.XmlAttribute)
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function EditAttribute(ByVal self As System.ComponentModel.PropertyDescriptor) As ComponentModel.EditAttribute
        Return TryCast(self.Attributes(GetType(ComponentModel.EditAttribute)), ComponentModel.EditAttribute)
    End Function


    <System.Runtime.CompilerServices.Extension()> _
    Public Function WebEditorAttribute(ByVal self As System.ComponentModel.PropertyDescriptor) As ComponentModel.WebEditorAttribute
        Return TryCast(self.Attributes(GetType(ComponentModel.WebEditorAttribute)), ComponentModel.WebEditorAttribute)
    End Function

End Module
