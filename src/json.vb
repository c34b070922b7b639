Public NotInheritable Class Json
    Inherits System.Collections.Specialized.NameValueCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Handles only a single flat object. Text that is not wrapped in braces, or that has braces
    ''' inside, leaves the collection empty.
    ''' </summary>
    Public Sub New(ByVal json As String)
        MyBase.New()
        If json.StartsWith("{") AndAlso json.EndsWith("}") Then
            Dim subJson As String = json.Substring(1, json.Length - 2)
            If subJson.IndexOf("{") < 0 AndAlso subJson.IndexOf("}") < 0 Then
                Dim arrJson() As String = [String].Split(subJson, ",")
                For Each property_value As String In arrJson
                    ' Pieces with no key before the first colon are skipped. The value is all that
                    ' follows the first colon, spaces and quotes are trimmed from both, and a
                    ' repeated key adds another value under that key.
                    If Not [String].IsNullOrEmpty(property_value) AndAlso property_value.IndexOf(":") > 0 Then
                        Dim arrValue() As String = property_value.Split(New Char() {":"c}, 2)
                        Add(arrValue(0).Trim().Trim(""""c), arrValue(1).Trim().Trim(""""c))
                    End If
                Next property_value

            End If

        End If
    End Sub
End Class
