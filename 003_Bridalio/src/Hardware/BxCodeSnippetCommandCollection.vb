Imports System.Collections.ObjectModel

Namespace Hardware
''' <summary>
''' Keeps the commands waiting for a BREAK separate from those waiting for a CONTINUE.
''' </summary>
Public Class BxCodeSnippetCommandCollection

    ''' <summary>Sammlung aller Kommandozeilen, die auf ein BREAK an deren Skriptzeielen warten</summary>
    Friend BreakCollection As New Collection(Of BxCodesnippetCommand)
    ''' <summary>Sammlung aller Kommandozeilen, die auf ein CONTINUE an deren Skriptzeielen warten</summary>
    Friend ContinueCollection As New Collection(Of BxCodesnippetCommand)

End Class
End Namespace
