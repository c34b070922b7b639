' Parse extensions read the target enum type from the instance they are called on and return the
' parsed value boxed as Object.
Imports System.Runtime.CompilerServices

Public Module [Enum]
 <Extension()> _
 Public Function Parse(ByVal self As System.Enum, ByVal value As String) As Object
     Return System.Enum.Parse(self.GetType(), value)
 End Function

 <Extension()> _
 Public Function Parse(ByVal self As System.Enum, ByVal value As String, ByVal ignoreCase As Boolean) As Object
     Return System.Enum.Parse(self.GetType(), value, ignoreCase)
 End Function
End Module
