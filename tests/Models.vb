Namespace Shop.Data.Xml
    ''' <summary>
    ''' A caller's data class, found by Activator as Zenvanex.{model}.Data.{dataType}.{class} in the
    ''' assembly of that name (this test assembly).
    ''' </summary>
    Public Class Goods
    End Class

    ''' <summary>
    ''' A caller's provider, found by Activator as Zenvanex.{model}.Provider for the model
    ''' "Shop.Data.Xml".
    ''' </summary>
    Public Class Provider
        Public Shared Function Greet(ByVal name As String) As String
            Return "hello " & name
        End Function
    End Class
End Namespace
