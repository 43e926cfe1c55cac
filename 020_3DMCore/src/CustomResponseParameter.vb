''' <summary>
''' Holds a named parameter with a count and list of built-in integer codes.
''' </summary>
Public Class CustomResponseParameter
   Const MaxParameters = 5

   Public Name As String
   Public nBuiltIn As Integer
   Public BuiltinList() As Integer

End Class
