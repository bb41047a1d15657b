' TreeView that reduces flicker by combining managed double buffering with the native tree's own
' buffering. The constructor enables buffered painting, and before Vista it also enables user
' painting. Once the handle exists, the native double-buffer extended style is sent. Under user
' painting, OnPaint asks the native control to draw itself into the buffered Graphics.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Imports Bridalio.Shared.Utitilities


Namespace Windows.Forms
 <System.Runtime.InteropServices.ComVisible(True)>
 Public Class BxTreeview
  Inherits TreeView

  Const TV_FIRST As Integer = &H1100
  ''' <summary>
  ''' Tree-view messages are offsets from TV_FIRST: +29 sets the background color and +44 sets the
  ''' extended style.
  ''' </summary>
  Const TVM_SETBKCOLOR As Integer = (TV_FIRST + 29)
  Const TVM_SETEXTENDEDSTYLE As Integer = (TV_FIRST + 44)
  Const TVS_EX_DOUBLEBUFFER As Integer = &H4

  Public Sub New()
   MyBase.New()
   Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
   ' UserPaint is required for OnPaint to run at all; on Vista or later it stays off and the
   ' native control paints itself.
   If Not BxOSInfo.IsWindowsVistaOrBetter() Then
    Me.SetStyle(ControlStyles.UserPaint, True)
   End If
  End Sub


  Private Sub UpdateExtendedStyle()
   Dim exStyle As Integer = 0
   ' DoubleBuffered reflects the OptimizedDoubleBuffer style set in the constructor.
   If (DoubleBuffered) Then exStyle = exStyle Or TVS_EX_DOUBLEBUFFER

   If (exStyle <> 0) Then
    ' wParam is the mask of styles to change and lParam holds their new values; here both carry
    ' the double-buffer bit.
    SafeNativeMethods.SendMessage(Handle, TVM_SETEXTENDEDSTYLE, New IntPtr(TVS_EX_DOUBLEBUFFER), New IntPtr(exStyle))
   End If
  End Sub

  Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
   MyBase.OnHandleCreated(e)
   UpdateExtendedStyle()
   If Not BxOSInfo.IsWindowsXpOrBetter() Then
    ' On systems older than XP, the native background color is set from BackColor, converted to a
    ' Win32 COLORREF.
    SafeNativeMethods.SendMessage(Handle, TVM_SETBKCOLOR, IntPtr.Zero, New IntPtr(System.Drawing.ColorTranslator.ToWin32(BackColor)))
   End If
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
   If GetStyle(ControlStyles.UserPaint) Then
    Dim m As System.Windows.Forms.Message
    m = New System.Windows.Forms.Message()
    m.HWnd = Handle
    m.Msg = SafeNativeMethods.WM_PRINTCLIENT
    ' WM_PRINTCLIENT makes the default window procedure render the client area into this HDC,
    ' which belongs to the buffered Graphics.
    m.WParam = e.Graphics.GetHdc()
    m.LParam = New IntPtr(SafeNativeMethods.PRF_CLIENT)
    DefWndProc(m)
    ' The HDC must be released before MyBase.OnPaint, because the Graphics cannot be drawn on
    ' while its HDC is held.
    e.Graphics.ReleaseHdc(m.WParam)
   End If
   MyBase.OnPaint(e)
  End Sub

 End Class
End Namespace
