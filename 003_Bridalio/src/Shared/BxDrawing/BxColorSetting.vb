' Pairs a foreground and a background Color into one value type, set together by the constructor.
Imports System.Drawing

Namespace [Shared].BxDrawing
Public Structure BxColorSetting

    Public Sub New(fore As Color, back As Color)
        Me.Forecolor = fore
        Me.Backcolor = back

    End Sub
    Public Forecolor As Color
    Public Backcolor As Color
End Structure
End Namespace
