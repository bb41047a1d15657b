Namespace Hardware
''' <summary>
''' Stellt eine Prozedurdefinition da
''' </summary>
''' <remarks>Kann auch ohne Codeblock angelegt werden</remarks>
Public Class BxCodeFunction

    Private mFunctionName As String
    ''' <summary>
    ''' A negative value means no address has been assigned yet. In that case call addresses cannot
    ''' be inserted.
    ''' </summary>
    Private mCodeAddress As Integer
    Private mFunctionCallCommands As New System.Collections.ObjectModel.Collection(Of BxCodesnippetCommand)
    Private mFunctionVariables As New Dictionary(Of String, BxCodeVariable)
    Private mParameterList As New System.Collections.ObjectModel.Collection(Of BxCodeVariable)

    Private mWithReturnValue As Boolean

    Public Sub New(ByVal FunctionName As String, ByVal CodeAddress As Integer)
        mFunctionName = FunctionName
        mCodeAddress = CodeAddress
    End Sub

    ''' <summary>
    ''' Holt den Namen der Funktion
    ''' </summary>
    Public ReadOnly Property FunctionName() As String
        Get
            Return mFunctionName
        End Get
    End Property

    ''' <summary>
    ''' Holt die Speichertransferadresse der Funktion
    ''' </summary>
    Public Property CodeAddress() As Integer
        Get
            Return mCodeAddress
        End Get
        Set(ByVal value As Integer)
            mCodeAddress = value
        End Set
    End Property
    ''' <summary>
    ''' Bei der Funktion handelt es sich um eine Funktion mit Rückgabewert
    ''' </summary>
    Public Property WithReturnValue() As Boolean
        Get
            Return mWithReturnValue
        End Get
        Set(ByVal value As Boolean)
            mWithReturnValue = value
        End Set
    End Property

    ''' <summary>
    ''' HOlt die Liste der Aufrufenden Kommandozeilen
    ''' </summary>
    Public ReadOnly Property FunctionCallCommands() As System.Collections.ObjectModel.Collection(Of BxCodesnippetCommand)
        Get
            Return mFunctionCallCommands
        End Get
    End Property

    Public ReadOnly Property FunctionVariables As Dictionary(Of String, BxCodeVariable)
        Get
            Return mFunctionVariables
        End Get
    End Property

    ''' <summary>
    ''' Holt die Liste der Parameter
    ''' </summary>
    Public ReadOnly Property ParameterList As System.Collections.ObjectModel.Collection(Of BxCodeVariable)
        Get
            Return mParameterList
        End Get
    End Property


    ''' <summary>
    ''' Duplicates are not checked, so a command added twice is patched twice.
    ''' </summary>
    Public Sub AddFunctionCallCommand(ByVal command As BxCodesnippetCommand)
        mFunctionCallCommands.Add(command)
    End Sub

    ''' <summary>
    ''' Fügt die Adressen der Prozeduraufrufe ein
    ''' </summary>
    Public Function InsertFunctionCallAddresses() As Boolean


        ' Only "main" left at -1 falls back to address 1. Any other function without an address
        ' makes this return False.
        If mFunctionName = "main" And mCodeAddress = -1 Then
            mCodeAddress = 1
        End If

        ' Returns before any call command is touched, so no call gets a negative jump target.
        If mCodeAddress < 0 Then
            Return False
        End If

        ' Every recorded call gets the same address. Calling this again after CodeAddress changes
        ' repatches all of them.
        For Each cmd As BxCodesnippetCommand In FunctionCallCommands
            cmd.InsertJumpTarget(mCodeAddress)
        Next

        Return True
    End Function

End Class
End Namespace
