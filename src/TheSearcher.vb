''' <summary>
''' Declares a class with no members or behaviour of its own.
''' </summary>
Class TheSearcher

End Class
