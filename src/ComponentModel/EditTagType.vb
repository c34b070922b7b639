' Enumerates five edit tag kinds, numbered from zero in declaration order.
Namespace ComponentModel
    Public Enum EditTagType
        Normal
        Text
        [Password]
        Image
        TextArea
    End Enum
End Namespace
