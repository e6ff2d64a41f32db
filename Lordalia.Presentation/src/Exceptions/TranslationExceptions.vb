Namespace Exceptions
''' <summary>
''' Raised by Translator when a language dictionary cannot be changed as asked.
''' </summary>
Public Class TranslationManagerException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' Raised while reading a translation file when a key occurs twice in one language.
''' </summary>
Public Class KeyNotUniqueException
    Inherits Exception

    Public Sub New(key As String, lang As String)
        MyBase.New($"The key '{key}' is not unique in language '{lang}'.")
        Me.Key = key
        Me.Language = lang
    End Sub

    Public ReadOnly Property Key As String
    Public ReadOnly Property Language As String
End Class

''' <summary>
''' Raised while reading a translation file when a key in a language is empty.
''' </summary>
Public Class EmptyKeyException
    Inherits Exception

    Public Sub New(lang As String)
        MyBase.New($"An empty key was found in language '{lang}'.")
        Me.Language = lang
    End Sub

    Public ReadOnly Property Language As String
End Class
End Namespace
