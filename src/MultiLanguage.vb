''' <summary>
''' Declares a class with no members, so instances carry nothing.
''' </summary>
Public Class MultiLanguage
 
End Class
