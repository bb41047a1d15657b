' Group box that can take its caption from the localizer's string table and can replace the
' standard frame with lighter line styles. The constructor registers each instance with
' StringProvider and Dispose unregisters it, and setting TextStringID asks the provider to refresh
' the control straight away. BorderStyle and the two line colours feed OnPaint, and changing them
' invalidates the control so the new look is painted.
Imports System.Drawing
Imports System.Windows.Forms
Imports Bridalio.Localizer
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <ComVisible(True)>
    Public Class BxGroupBox
        Inherits GroupBox
        Implements IBxControl

        ''' <summary>
        ''' Standard keeps the built-in GroupBox frame; LineOnly draws the caption with a line under
        ''' it, TopLine draws a line above the caption, and None draws only the caption.
        ''' </summary>
        Public Enum BorderStyleEnum
            Standard = 0
            LineOnly = 1
            TopLine = 2
            None = 3
        End Enum

        ''' <summary>
        ''' Localized string id; the constructor starts it at -1 and it keeps that value until
        ''' TextStringID is set.
        ''' </summary>
        Private mStringID As Integer
        Private mWithColon As Boolean
        Private mBorderStyle As BorderStyleEnum
        ''' <summary>
        ''' Outer line colour, grey 128 by default; the inner line in mBorderLineColor2 (white by
        ''' default) is drawn one pixel right and down from it, giving a two-tone line.
        ''' </summary>
        Private mBorderLineColor1 As Color
        Private mBorderLineColor2 As Color

        Sub New()
            mStringID = -1
            mWithColon = False
            mBorderStyle = BorderStyleEnum.Standard
            mBorderLineColor1 = Color.FromArgb(128, 128, 128)
            mBorderLineColor2 = Color.FromArgb(255, 255, 255)
            ' Registers with the localizer; paired with RemoveControl in Dispose.
            StringProvider.AddControl(Me)
        End Sub

        <Description("Wählt einen lokalisierten String")> _
        <Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor)), DisplayName("TextStringID")> _
        Property TextStringID() As Integer Implements IBxControl.TextStringID
            Get
                Return mStringID
            End Get
            Set(ByVal value As Integer)
                mStringID = value
                ' Asks the provider to reapply the text at once, so a changed id shows without
                ' waiting for another update.
                StringProvider.UpdateControl(Me)
            End Set
        End Property

        ' REM braucht es nicht mehr.
        Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
            Get
                Return mWithColon
            End Get
            Set(ByVal value As Boolean)
                ' Only stored here; the localizer reads it back through WithColon().
                mWithColon = value
            End Set
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            StringProvider.RemoveControl(Me)
            MyBase.Dispose(disposing)
        End Sub

        Function GetStringID() As Integer Implements Bridalio.Localizer.IBxControl.GetStringID

            Return mStringID
        End Function

        Function WithColon() As Boolean Implements Bridalio.Localizer.IBxControl.WithColon

            Return mWithColon
        End Function

        Public Property BorderStyle() As BorderStyleEnum
            Get
                Return mBorderStyle
            End Get
            Set(ByVal Value As BorderStyleEnum)
                ' Repaints only when the style really changes.
                If Value <> mBorderStyle Then
                    mBorderStyle = Value
                    Me.Invalidate()
                End If
            End Set
        End Property

        Public Property BorderLineColor1() As Color
            Get
                Return mBorderLineColor1
            End Get
            Set(ByVal Value As Color)
                ' Always repaints, even when the colour is unchanged.
                mBorderLineColor1 = Value
                Me.Invalidate()
            End Set
        End Property

        Public Property BorderLineColor2() As Color
            Get
                Return mBorderLineColor2
            End Get
            Set(ByVal Value As Color)
                mBorderLineColor2 = Value
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            ' Je nach der Art, wie GroupBox gezeichnet werden soll
            Select Case mBorderStyle
                Case BorderStyleEnum.Standard
                    ' Only this style lets the base class draw the normal frame and caption; the
                    ' other branches paint the caption and lines themselves.
                    MyBase.OnPaint(pevent)
                Case BorderStyleEnum.LineOnly
                    Dim size As SizeF
                    ' The caption height places the line: with a 13-pixel-high caption the outer
                    ' line runs at y=15 from x=4 to Width-4, and the inner one at y=16 from x=5 to
                    ' Width-3.
                    size = pevent.Graphics.MeasureString(MyBase.Text, Me.Font)
                    Using br As SolidBrush = New SolidBrush(Me.ForeColor)
                        Dim position As PointF = New PointF(0.0!, 0.0!)
                        pevent.Graphics.DrawString(MyBase.Text, Me.Font, br, position)

                        Using Pen_Line_Outer As Pen = New Pen(mBorderLineColor1), Pen_Line_Inner As Pen = New Pen(mBorderLineColor2)
                            pevent.Graphics.DrawLine(Pen_Line_Outer, 4.0!, size.Height + 2.0!, Me.Width - 4, size.Height + 2)
                            pevent.Graphics.DrawLine(Pen_Line_Inner, 5.0!, size.Height + 3.0!, Me.Width - 3, size.Height + 3)
                        End Using
                    End Using
                Case BorderStyleEnum.TopLine
                    Dim size As SizeF
                    size = pevent.Graphics.MeasureString(MyBase.Text, Me.Font)
                    Using br As SolidBrush = New SolidBrush(Me.ForeColor)
                        ' The caption starts at y=7, below the two lines drawn next at y=2 and
                        ' y=3.
                        Dim position As PointF = New PointF(0, 7)
                        pevent.Graphics.DrawString(MyBase.Text, Me.Font, br, position)

                        Using Pen_Line_Outer As Pen = New Pen(mBorderLineColor1), Pen_Line_Inner As Pen = New Pen(mBorderLineColor2)
                            pevent.Graphics.DrawLine(Pen_Line_Outer, 4, 2, Me.Width - 4, 2)
                            pevent.Graphics.DrawLine(Pen_Line_Inner, 5, 3, Me.Width - 3, 3)
                        End Using
                    End Using
                Case BorderStyleEnum.None
                    Dim size As SizeF
                    size = pevent.Graphics.MeasureString(MyBase.Text, Me.Font)
                    Using br As SolidBrush = New SolidBrush(Me.ForeColor)
                        ' Only the caption is drawn, at y=3, with no line.
                        Dim position As PointF = New PointF(0, 3)
                        pevent.Graphics.DrawString(MyBase.Text, Me.Font, br, position)
                    End Using
            End Select
        End Sub


    End Class


End Namespace
