' Extends RichTextBox so that a character range can be rendered onto a printed page with the
' EM_FORMATRANGE message. Print converts the page and margin bounds from hundredths of an inch to
' twips, then copies a FORMATRANGE structure into unmanaged memory and sends it synchronously. It
' returns the index of the first character that did not fit, so a PrintPage handler can pass that
' result as the next charFrom. The constructor keeps the selection highlighted when focus leaves.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Namespace Windows.Forms
    ''' <summary>
    ''' Erweiterte Version der RichtextBox.
    ''' </summary>
    <CLSCompliant(False), ComVisible(True)> _
    Public Class MyRichtexteditor
        Inherits RichTextBox

        ''' <summary>
        ''' Twips per hundredth of an inch (1440 / 100), the unit PrintPageEventArgs uses for
        ''' bounds.
        ''' </summary>
        Private Const AnInch As Double = 14.4
        Private Const WM_USER As Integer = &H400&
        Private Const EM_FORMATRANGE As Integer = WM_USER + 57

        Private Structure CHARRANGE
            Public cpMin As Integer
            Public cpMax As Integer
        End Structure

        Private Structure RECT
            Public Left As Integer
            Public Top As Integer
            Public Right As Integer
            Public Bottom As Integer
        End Structure

        ''' <summary>
        ''' Field order must match the Win32 layout, because the structure is copied byte for byte
        ''' by StructureToPtr.
        ''' </summary>
        Private Structure FORMATRANGE
            Public hdc As IntPtr
            Public hdcTarget As IntPtr
            Public rc As RECT
            Public rcPage As RECT
            Public chrg As CHARRANGE
        End Structure

        Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
            Dim cr As CHARRANGE = New CHARRANGE
            cr.cpMin = charFrom
            cr.cpMax = charTo

            Dim rc As RECT = New RECT
            ' Example: a top margin of 100 (one inch) becomes 1440 twips.
            rc.Top = CInt(e.MarginBounds.Top * AnInch)
            rc.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
            rc.Left = CInt(e.MarginBounds.Left * AnInch)
            rc.Right = CInt(e.MarginBounds.Right * AnInch)

            Dim rcPage As RECT = New RECT
            rcPage.Top = CInt(e.PageBounds.Top * AnInch)
            rcPage.Bottom = CInt(e.PageBounds.Bottom * AnInch)
            rcPage.Left = CInt(e.PageBounds.Left * AnInch)
            rcPage.Right = CInt(e.PageBounds.Right * AnInch)

            ' The device context is both render target and measuring target; it must be released
            ' before the Graphics object is used again.
            Dim hdc As IntPtr = e.Graphics.GetHdc
            Dim fr As FORMATRANGE
            fr.chrg = cr
            fr.hdc = hdc
            fr.hdcTarget = hdc
            fr.rc = rc
            fr.rcPage = rcPage

            Dim res As IntPtr = System.IntPtr.Zero

            Dim wpar As IntPtr = System.IntPtr.Zero
            ' A nonzero wParam tells the control to render, not just measure.
            wpar = New IntPtr(1)
            Dim lpar As IntPtr = System.IntPtr.Zero
            ' The memory is freed right after SendMessage, which returns only after the control
            ' has processed the structure.
            lpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
            Marshal.StructureToPtr(fr, lpar, False)
            res = SendMessage(Me.Handle, EM_FORMATRANGE, wpar, lpar)
            Marshal.FreeCoTaskMem(lpar)
            e.Graphics.ReleaseHdc(hdc)
            ' E.g. Print(0, TextLength, e) returning 1500 means the next page starts at character
            ' 1500; more pages remain while the result is below TextLength.
            Return res.ToInt32
        End Function

        Public Overrides Property [Text]() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text() = value
            End Set
        End Property

        Public Sub New()
            HideSelection = False
        End Sub

        Public Sub SetSelectedFontSize(ByVal size As Integer)
        End Sub

        Public Sub SetSelectedTextFamily(ByVal family As Drawing.FontFamily)
        End Sub
    End Class
End Namespace
