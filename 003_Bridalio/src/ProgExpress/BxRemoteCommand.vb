' Parses one text line into a command word plus a parameter array, and CheckValid then tests that
' pair against per-command rules. The constructor drops anything after a semicolon and splits at
' the first space. A bare backslash path becomes an "open" command. Quoted segments are protected
' by swapping their spaces for a marker before splitting on spaces and restoring them afterwards.
' CheckValid and callers rely on CountParameter, which treats an absent Parameter array as zero.
' Option Compare Text makes the = and <> string tests case-insensitive, so "ON" passes where "on"
' is expected.
Option Compare Text

Imports Bridalio
Imports System.Text.RegularExpressions
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO

Namespace Global.ProgExpress
''' <summary>
''' A class which wraps a string command into an object.
''' </summary>
''' <remarks>
''' A command is a string possibly with parameters separated by spaces e.g. <c>SomeCommand myFirstParameter "This parameter incl. Spaces"</c>
''' </remarks>
Public Class BxRemoteCommand

    ''' <summary>
    ''' The command
    ''' </summary>
    Public Command As String

    ''' <summary>
    ''' An array of parameters.
    ''' </summary>
    Public Parameter() As String


    ''' <summary>
    ''' Match evaluator for quoted segments: spaces become the marker so the later Split keeps the
    ''' segment whole, and Trim strips the surrounding quotes, e.g. "My File.bin" becomes
    ''' My⁂File.bin.
    ''' </summary>
    Private Shared Function ReplaceArgumentWithSpaces(m As Match) As String
        Return m.Value.Replace(" ", "⁂").Trim(""""c)
    End Function

    ''' <summary>
    ''' Creates a new instance from a command string.
    ''' </summary>
    ''' <param name="commandString">May include spaces and a comment at the end.</param>
    Public Sub New(commandString As String)
        ' Any semicolon, even one inside quotes, ends the command there. A line that starts with
        ' one exits early, leaving Command and Parameter as Nothing, and CheckValid then returns
        ' True.
        If commandString.IndexOf(";", StringComparison.Ordinal) > -1 Then
            If commandString.StartsWith(";") Then
                Exit Sub
            Else
                commandString = commandString.Substring(0, commandString.IndexOf(";", StringComparison.Ordinal))
            End If
        End If
        ' The appended space guarantees IndexOf finds a space, so Substring works for one-word
        ' lines: "exit" becomes "exit " and gives Command "exit" with an empty Arg. Empty input
        ' gives Command "".
        commandString = commandString.Trim & " "
        Command = commandString.Substring(0, commandString.IndexOf(" ", StringComparison.Ordinal)).Trim
        ' Everything after the command word, trimmed. Consecutive spaces between parameters later
        ' yield empty entries, and those still count in CountParameter.
        Dim Arg As String = commandString.Substring(Command.Length).Trim
        ' A single token containing a backslash, such as C:\jobs\a.prj, is read as open with that
        ' token as its one parameter.
        If (Arg = "") And Command.Contains("\") Then
            Arg = Command
            Command = "open"
        End If

        ' With no arguments Parameter stays Nothing rather than an empty array.
        If Not Arg = "" Then
            If Arg.Contains("""") Then
                ' The lazy pattern pairs quotes from left to right. An unpaired quote is left in
                ' the text unchanged.
                Arg = Regex.Replace(Arg, """[^""]*?""", AddressOf ReplaceArgumentWithSpaces)
            End If
            Parameter = Arg.Split(" "c)
            ' Restores the real spaces, so savechiplist a b "C:\x y.txt" ends with three
            ' parameters, the last being C:\x y.txt.
            For x = 0 To Parameter.Length - 1
                Parameter(x) = Parameter(x).Replace("⁂", " ")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Checks if the current command and its parameters are valid.
    ''' </summary>
    Public Function CheckValid() As Boolean

        ' Command is Nothing only for whole-line comments, which fall through to the final Return
        ' True.
        If Command IsNot Nothing Then
            Select Case Command.ToLower
                Case "open", "edit"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return True
                ' run takes no parameter or one that passes Number.IsNumeric.
                Case "run"
                    If CountParameter() > 1 Then
                        Return False
                    End If
                    If CountParameter() = 1 AndAlso Not Number.IsNumeric(Parameter(0), False) Then Return False
                    Return True
                Case "minimize"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "hide"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "show"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "exit"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "clearlog"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "savelog"
                    ' savelog, like savedeviceinfo and autoidentify below, takes an optional
                    ' single file path checked by BxPathUtility.IsValidFilePath.
                    Select Case CountParameter()
                        Case 0
                            Return True
                        Case 1
                            Return BxPathUtility.IsValidFilePath(Parameter(0))
                        Case Else
                            Return False
                    End Select
                Case "savedeviceinfo"
                    Select Case CountParameter()
                        Case 0
                            Return True
                        Case 1
                            Return BxPathUtility.IsValidFilePath(Parameter(0))
                        Case Else
                            Return False
                    End Select
                Case "savechiplist"
                    Select Case CountParameter()
                        ' Two mandatory parameters are accepted unchecked. An optional third one
                        ' must be a valid file path.
                        Case 2
                            Return True
                        Case 3
                            Return BxPathUtility.IsValidFilePath(Parameter(2))
                        Case Else
                            Return False
                    End Select
                Case "mode"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    ' Only the listed mode names pass. Case is ignored because of ToLower.
                    Select Case Parameter(0).ToLower
                        Case "startscreen", "program", "copy", "read", "production", "hexeditor", "editor", "options"
                            Return True
                        Case Else
                            Return False
                    End Select
                Case "poll"
                    ' One or two parameters. The zero case returns here, so reading Parameter(0)
                    ' below is in range.
                    If CountParameter() = 0 Or CountParameter() > 2 Then
                        Return False
                    End If
                    If (Parameter(0) <> "on") And (Parameter(0) <> "off") Then
                        Return False
                    End If
                    ' The optional second parameter must be numeric, e.g. poll on 500.
                    If CountParameter() = 2 AndAlso Not Number.IsNumeric(Parameter(1), False) Then Return False
                    Return True
                Case "remotefile"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return BxPathUtility.IsValidFilePath(Parameter(0))
                Case "processstep"
                    If CountParameter() <> 2 Then
                        Return False
                    End If
                    ' The numeric check comes first so CInt is never given non-numeric text. Steps
                    ' outside 1 to 9 are rejected.
                    If Not Number.IsNumeric(Parameter(0), False) Then
                        Return False
                    End If
                    If CInt(Parameter(0)) < 1 Or CInt(Parameter(0)) > 9 Then
                        Return False
                    End If
                    If (Parameter(1) <> "on") And (Parameter(1) <> "off") Then
                        Return False
                    End If
                    Return True
                Case "autoidentify"
                    Select Case CountParameter()
                        Case 0
                            Return True
                        Case 1
                            Return BxPathUtility.IsValidFilePath(Parameter(0))
                        Case Else
                            Return False
                    End Select
                Case "selectfile"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return BxPathUtility.IsValidFilePath(Parameter(0))
                Case "selectchipvariant"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return True
                Case "selectprogrammerbyindex"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return True
                Case "selectprogrammerbyserial"
                    If CountParameter() <> 1 Then
                        Return False
                    End If
                    Return True
                Case "suppresserrordialog"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                Case "closealldocuments"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                ' At least one parameter. Unquoted message words arrive as separate parameters.
                Case "msgbox"
                    If CountParameter() < 1 Then
                        Return False
                    End If
                    Return True
                Case "checkprogrammerfirmwareuptodate"
                    If CountParameter() <> 0 Then
                        Return False
                    End If
                    Return True
                ' An empty command, from a blank line or one like " ;note", counts as valid.
                Case ""
                    Return True
                ' Unknown commands are invalid.
                Case Else
                    Return False
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the number of parameters.
    ''' </summary>
    Public Function CountParameter() As Integer
        If Parameter Is Nothing Then
            CountParameter = 0
        Else
            ' GetUpperBound(0) + 1 equals the array length, so "mode program" gives 1.
            CountParameter = Parameter.GetUpperBound(0) + 1
        End If
    End Function

End Class
End Namespace
