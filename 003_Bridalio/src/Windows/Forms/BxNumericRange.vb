' Keeps two hex/decimal input boxes showing numbers in the same base and labels a ribbon button
' with that base; clicking the button moves to the next base. The NumericBase setter writes both
' boxes and the button text together, and the getter reads the first box back because the setter
' keeps the two boxes equal.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
<ComVisible(True)> _
Partial Public Class BxNumericRange

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        Me.InitializeComponent()

    End Sub

    Private Sub BaseRibbonButton_Click(ByVal sender As Object, _
                    ByVal e As System.EventArgs) _
                    Handles BaseRibbonButton.Click
        NextNumericBase()
    End Sub

    ''' <summary>
    ''' Gets the enum's values in declaration order, finds the current one and takes the next modulo
    ''' the count, wrapping from last to first: with three values, index 2 gives (2 + 1) Mod 3 = 0.
    ''' An unknown current value gives IndexOf -1, so the result is the first value.
    ''' </summary>
    Public Sub NextNumericBase()
        Dim all As Integer() = CType([Enum].GetValues(GetType(BxNumberBase)), Integer())
        Dim index As Integer = Array.IndexOf(all, CInt(NumericBase))
        NumericBase = CType(all((index + 1) Mod all.Length), BxNumberBase)
    End Sub

    Public Property NumericBase As BxNumberBase
        Set(ByVal value As BxNumberBase)
            ' Only the first box is compared because both boxes are always set together. Values
            ' other than the three named bases switch the boxes but leave the button text
            ' unchanged.
            If BxHexDecBox1.DisplayMode <> value Then
                BxHexDecBox1.DisplayMode = value
                BxHexDecBox2.DisplayMode = value
                If value = BxNumberBase.Binary Then
                    BaseRibbonButton.Text = Localizer.StringProvider.Strings.Numbers.Base.DisplayBinNumbers
                ElseIf value = BxNumberBase.Decimal Then
                    BaseRibbonButton.Text = Localizer.StringProvider.Strings.Numbers.Base.DisplayDecNumbers
                ElseIf value = BxNumberBase.Hexadecimal Then
                    BaseRibbonButton.Text = Localizer.StringProvider.Strings.Numbers.Base.DisplayHexNumbers
                End If
            End If
        End Set
        Get
            Return BxHexDecBox1.DisplayMode
        End Get
    End Property


End Class
End Namespace
