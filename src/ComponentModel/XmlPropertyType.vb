' Names three XML property kinds, numbered one to three, with no zero member.
Namespace ComponentModel
    Public Enum XmlPropertyType
        Attribute = 1
        Tag = 2
        TagAttribute = 3
    End Enum
End Namespace
