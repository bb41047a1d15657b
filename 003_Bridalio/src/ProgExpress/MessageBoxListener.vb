Option Explicit On
Option Strict On

Imports Bridalio
Namespace Global.ProgExpress
Public Class MessageBoxListener : Inherits System.Diagnostics.TraceListener
  Private Sub PoorManMessage(ByVal msg As String, ByVal ParamArray args As Object())
    ' Trace text is run through String.Format only when args are given, so braces in a plain
    ' message are shown as written.
    MsgBox(If(args.Length = 0, msg, String.Format(msg, args)) & ControlChars.CrLf & "OK to continue",
           MsgBoxStyle.Information,
           My.Application.Info.ProductName)
  End Sub
  ''' <summary>
  ''' Each Write gets its own modal box; partial writes are not joined into one.
  ''' </summary>
  Public Overrides Sub Write(ByVal message As String)
    PoorManMessage(message)
  End Sub
  Public Overrides Sub WriteLine(ByVal message As String)
    PoorManMessage(message)
  End Sub
End Class
End Namespace
