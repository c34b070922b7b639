Imports System

Public NotInheritable Class Activator
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Loads type "Zenvanex.{model}.Data.{dataType}.{classType}" from assembly
    ''' "Zenvanex.{model}.Data.{dataType}". Names match ignoring case. Any failure returns Nothing.
    ''' </summary>
    Public Shared Function GetDataInstance(ByVal modelType As String, ByVal dataType As String, ByVal classType As String) As Object
        ' ModelType :模型类型
        ' DataType :DataBase,Xml,Access,SqlServer
        ' ClassType :生成的类型名称
        Try
            Return System.Activator.CreateInstance(System.Type.GetType("Zenvanex." & modelType & ".Data." & dataType & "." & classType & ",Zenvanex." & modelType & ".Data." & dataType, False, True))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same lookup for type "Zenvanex.{model}.Provider" in assembly "Zenvanex.{model}".
    ''' </summary>
    Public Shared Function GetProviderInstance(ByVal modelType As String) As Object
        Try
            Return System.Activator.CreateInstance(System.Type.GetType("Zenvanex." & modelType & ".Provider,Zenvanex." & modelType, False, True))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
