Imports System.Threading
Imports Bridalio.Localizer
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSplashscreen
    Inherits System.Windows.Forms.Form

    Public Shared HideOnClick As Boolean = False

    Public Shared VisibleOnScreen As Boolean = False


    Public Shared LicenseUser As String
    Public Shared LicenceCompany As String
    Public Shared Product As BxProducts
    Public Shared VersionNumber As Version
    Public Shared ShownProductName As String
    ''' <summary>
    ''' Milliseconds the previous startup took. 0 turns off the time-based estimate.
    ''' </summary>
    Public Shared LastStartupTime As Integer

    ''' <summary>
    ''' Read only when the splash thread starts, so set it before OpenSplashScreen.
    ''' </summary>
    Public Shared GlobalOwner As System.Windows.Forms.Form = Nothing


    Private mOpacityIncrement As Double = 0.1
    Private mOpacityDecrement As Double = 0.1
    ' Alpha Blending-Increment

    Private Shared sSplashscreen As BxSplashscreen
    Private Shared sSplashThread As Thread
    Private Shared begin As DateTime
    Private Shared sProgress As Double
    Private Shared sStatusText As String
    Private Shared mInfoText As String


    Shared Sub OpenSplashScreen(ByVal value As BxProducts)
        If (sSplashThread Is Nothing) Then
            Product = value
            ' The splash gets its own STA thread because Windows Forms needs STA. It is a
            ' background thread, so an open splash does not keep the process alive.
            sSplashThread = New Thread(AddressOf ShowForm)
            sSplashThread.IsBackground = True
            sSplashThread.SetApartmentState(ApartmentState.STA)
            sSplashThread.Start()
            ' Set as soon as the thread starts, before the window exists, so it means "requested",
            ' not "painted".
            VisibleOnScreen = True
        End If
    End Sub

    Private Shared Sub ShowForm()
        If sSplashscreen Is Nothing Then
            sSplashscreen = New BxSplashscreen
        End If

        If GlobalOwner IsNot Nothing Then
            sSplashscreen.Owner = GlobalOwner
        End If

        begin = Now

        sSplashscreen.TopHeader.Product = Product

        Dim panelText As String
        Dim pic As Image


        Select Case Product
            Case BxProducts.ProgExpress
                Dim version As String

                version = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                If My.Application.Info.Version.Revision <> 0 Then
                    version = version & "." & My.Application.Info.Version.Revision
                End If

                panelText = String.Format("Prog-Express V{0}", version)
                panelText = panelText & Environment.NewLine + Environment.NewLine
                panelText = panelText & Localizer.StringProvider.Strings.Common.ProtectedByLaws
                panelText = panelText & Environment.NewLine + Environment.NewLine
                panelText = panelText & My.Application.Info.Copyright
                panelText = panelText & Environment.NewLine + Environment.NewLine
                panelText = panelText & Localizer.StringProvider.Strings.Common.AllRightsReserved
                pic = My.Resources.Resources.bx_series_2012
            Case BxProducts.ProgStudio, BxProducts.TouchStudio
                ' Defaults are filled in only when the caller has not set VersionNumber or
                ' ShownProductName before opening.
                If VersionNumber Is Nothing Then
                    VersionNumber = My.Application.Info.Version
                End If
                If ShownProductName Is Nothing Then
                    ShownProductName = My.Application.Info.ProductName
                End If
                ' ToString(3) needs major, minor and build; a two-part Version makes it throw
                ' ArgumentException.
                InfoText = String.Format("Version {0}", VersionNumber.ToString(3))
                panelText = String.Format("{0}", ShownProductName)
                panelText = panelText & vbCrLf & vbCrLf
                panelText = panelText & Localizer.StringProvider.Strings.Common.ProtectedByLaws
                panelText = panelText & vbCrLf & vbCrLf
                panelText = panelText & My.Application.Info.Copyright
                pic = My.Resources.Resources.Gears
            Case Else
                pic = My.Resources.Resources.Gears
                panelText = ""
        End Select

        sSplashscreen.lblProductInfo.Text = panelText
        With sSplashscreen
            ' Right-aligns the picture and puts its bottom edge at y = 245: a 274 x 200 image on
            ' the 530 px form lands at (256, 45).
            .picProduct.Location = New Point(sSplashscreen.Width - pic.Width, 245 - pic.Height)
            .picProduct.Image = pic


            If Product = BxProducts.ProgExpress Then
                ' The label ends where the picture starts, so text does not run under it.
                .lblProductInfo.Size = New Size(.picProduct.Location.X - .lblProductInfo.Location.X, .lblProductInfo.Height)
                .mProgressbar.BackColor = Color.White
                .lblProductInfo.ForeColor = Color.Black
            Else
                .mProgressbar.BackColor = Color.Black
                .lblProductInfo.ForeColor = Color.WhiteSmoke
                .picProduct.Visible = False
                .lblProductInfo.Location = New Point(210, 100)

            End If

            .ProductHeader.Product = Product
            ' ShowDialog runs this thread's message loop and blocks until the form closes; FadeTimer
            ' ticks on this thread.
            .ShowDialog()
        End With
    End Sub

    Shared Sub CloseForm()
        ' Waits while a requested splash is still creating its window on the splash thread.
        Do While sSplashThread IsNot Nothing AndAlso sSplashThread.IsAlive AndAlso (sSplashscreen Is Nothing OrElse Not sSplashscreen.IsHandleCreated)
            Thread.Sleep(10)
        Loop
        ' Only call while a splash is open; with none open this line throws
        ' NullReferenceException.
        sSplashscreen.Close()
        ' Clearing the shared references lets OpenSplashScreen start a new splash later.
        sSplashscreen = Nothing
        sSplashThread = Nothing
        VisibleOnScreen = False
    End Sub

    Private Sub New()
        ' This switch is shared, so it turns the cross-thread check off for every control in the
        ' process, not only for this form.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        InitializeComponent()
        ' Labels werden nicht automatisch übersetzt, weil die Übersetzungsmethode schon benötigt wird, bevor die Sprache geladen wird.
        ' Daher hier übersetzen.
        StringProvider.RemoveControl(Me.lblProductInfo)
        ' Die Variabeln müssen hier eingesetzt werden, da im Designer nur ein fester Texte eingesetzt werden kann.
        Me.lblProductInfo.Text = String.Format(Me.lblProductInfo.Text, My.Application.Info.ProductName, LicenseUser, LicenceCompany, My.Application.Info.Copyright)
        Me.Opacity = 1

        ' Everything in this color is Transparent.
        Me.TransparencyKey = Color.Magenta

    End Sub


    Public Shared Property Progress() As Double
        ' Bestimmt aus der Startup Zeit die Ladeprogresszeit
        Get
            Return sProgress
        End Get
        Set(ByVal value As Double)
            ' Clamped to 0..1: 1.3 becomes 1 and -0.2 becomes 0.
            sProgress = Math.Max(0, Math.Min(value, 1))
        End Set
    End Property

    Public Shared Property StatusText() As String
        ' Bestimmt den Text in der Statusleiste über einen andern Texzt
        <DebuggerStepThrough()> Get
            Return sStatusText
        End Get
        <DebuggerStepThrough()> Set(ByVal value As String)
            sStatusText = value
        End Set
    End Property

    Public Shared Property InfoText() As String
        ' Bestimmt den Text Info unterhalb Produktbild, über einen anderen Text
        Get
            Return mInfoText
        End Get
        Set(ByVal value As String)
            mInfoText = value
        End Set
    End Property

    Private Sub FadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeTimer.Tick
        ' Alphablending, Auf den Fensterrahmen
        If mOpacityIncrement > 0 Then
            ' Fade-in stops at 0.99. From 0 with a 0.1 step that takes ten 15 ms ticks.
            If Opacity < 0.99 Then Opacity = Math.Min(0.99, Opacity + mOpacityIncrement)
        ElseIf Opacity > 0 Then
            Opacity += mOpacityIncrement
        Else
            VisibleOnScreen = False
            Close()
        End If
        LblStatus.Text = sStatusText
        LblInfoText.Text = InfoText
        ' With no previous startup time, or once the bar is full, LastStartupTime is cleared so
        ' the estimate stays off for the rest of this splash and the bar shows Progress as set by
        ' callers.
        If LastStartupTime = 0 OrElse mProgressbar.Progress = 1 Then
            LastStartupTime = 0
            mProgressbar.Progress = sProgress
        Else
            ' Elapsed time over the previous startup time, capped at 1: 1500 ms elapsed of a 3000
            ' ms last startup gives 0.5. While this branch runs it overwrites any value set
            ' through Progress.
            sProgress = Math.Min(Now.Subtract(begin).TotalMilliseconds / LastStartupTime, 1)
            mProgressbar.Progress = sProgress
        End If
        ' For example, 0.5 shows as "Startup: 50.00 %", with the culture's decimal digits and
        ' separator.
        Text = String.Format("Startup: {0:f} %", sProgress * 100)
    End Sub

    Private Sub Splashscreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelFooter.Click, _
        ProductHeader.Click, TopHeader.Click, lblProductInfo.Click, picProduct.Click

        If HideOnClick = True Then
            CloseForm()
        End If
    End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSplashscreenProgressbar
    Inherits Panel

    ''' <summary>
    ''' 101 entries (0 to 100) so that both ends of the scale get a tick.
    ''' </summary>
    Private mSkalaXpos(100) As Single
    Private mProgress As Double
    Private mProgressLength As Integer
    Private mProgressYPos As Integer

    Public Property Progress() As Double
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return mProgress
        End Get
        Set(ByVal value As Double)
            ' The bar length is recomputed only when the value changes.
            If value <> mProgress Then
                mProgress = value
                CoreLayout()
                Me.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
        ' A 530 px client area gives 5.3 px per step, with ticks at 0, 5.3, 10.6 and so on.
        Dim oneStep = Me.ClientSize.Width / 100.0F
        For i = 0 To mSkalaXpos.GetUpperBound(0)
            mSkalaXpos(i) = i * oneStep
        Next
        ' Integer division: a height of 10 gives 5, so the black band covers y 3 to 6 and the
        ' coloured line y 4 to 5.
        mProgressYPos = Me.Height \ 2
    End Sub

    Private Sub CoreLayout()
        ' For example, 530 px at 0.5 gives a bar 265 px long.
        mProgressLength = CInt(Me.ClientSize.Width * mProgress)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        Using hgBrush As New Drawing2D.LinearGradientBrush(ClientRectangle, Color.FromArgb(255, 236, 225, 201), Color.Black, Drawing2D.LinearGradientMode.Vertical), hgPen As New Pen(hgBrush)
            For Each xPos In mSkalaXpos
                pevent.Graphics.DrawLine(hgPen, xPos, 0, xPos, Me.Height)
            Next
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The gradient spans the whole width, so the tip of the bar turns from red towards green
        ' as it nears full. A zero-width or zero-height client area makes this brush constructor
        ' throw.
        Using progressBrush As New Drawing2D.LinearGradientBrush(ClientRectangle, Color.Red, Color.Green, Drawing2D.LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(Brushes.Black, 0, mProgressYPos - 2, mProgressLength, 4)
            e.Graphics.FillRectangle(progressBrush, 0, mProgressYPos - 1, mProgressLength, 2)
        End Using
    End Sub

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints on every size change, and double buffering with all painting in
        ' WM_PAINT avoids flicker at the 15 ms update rate.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

End Class

#Region "ClassJtMoveableSreenRectangle"

''' <summary>
''' Draws an inverted rectangle straight onto the screen. Drawing the same rectangle again restores
''' what was there, which is how Hide works.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class JtMoveableSreenRectangle
    Inherits System.ComponentModel.Component


    Private myScreenbounds As Rectangle
    Public Property ScreenBounds() As Rectangle
        Get
            Return myScreenbounds
        End Get
        Set(ByVal value As Rectangle)
            If myScreenbounds <> value Then
                ' Must hide at the old bounds before storing the new ones, or the old inversion
                ' would stay on screen.
                If myIsVisible Then
                    Hide()
                    myScreenbounds = value
                    Show()
                Else
                    myScreenbounds = value
                End If
            End If
        End Set
    End Property

    Private _RectColor As Color
    Public Property RectColor() As Color
        Get
            Return _RectColor
        End Get
        Set(ByVal value As Color)
            _RectColor = value
        End Set
    End Property


    Private myIsVisible As Boolean
    Public ReadOnly Property IsVisible() As Boolean
        Get
            Return myIsVisible
        End Get
    End Property

    Public Sub Show()
        If Not myIsVisible Then
            DoTogglePaint()
            myIsVisible = True
        End If
    End Sub

    Public Sub Hide()
        If myIsVisible Then
            DoTogglePaint()
            myIsVisible = False
        End If
    End Sub

    Private Sub DoTogglePaint()
        ' The same call both shows and hides because the fill is reversible. ScreenBounds is in
        ' screen coordinates.
        ControlPaint.FillReversibleRectangle(ScreenBounds, RectColor)
        ' Blocks the calling thread 50 ms per toggle, so moving a visible rectangle costs 100 ms.
        Thread.Sleep(50)
    End Sub
End Class

#End Region


#Region "ClassJtDrawingHelper"


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class JtDrawingHelper
    ' Diese Klasse bietet Hilfsmethoden an, um Gradientenflächen und 
    ' rechteckige Ränder mit Eckenabrundung anzuzeigen


    '' HELP METHODE: CreateRoundedGraphicsPath, Rahmen abrunden
    '' PARAMETER  : Bounds - Rechteck, das gerundet werden soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' RETURN     : GraphicsPath mit entsprechender geometrie
    Public Shared Function CreateRoundedGraphicsPath(ByVal bounds As Rectangle, ByVal cornerRadius As Integer) As Drawing2D.GraphicsPath
        Dim graphPath As New Drawing2D.GraphicsPath
        ' The arc box is cornerRadius wide, so the curved corner has a radius of cornerRadius / 2.
        ' The straight edges still start cornerRadius in from each corner.
        Dim boundsArcEnd As New Rectangle(bounds.Location, New Size(cornerRadius, cornerRadius))

        ' Linke obere Ecke, Start vom Arc-Ende
        graphPath.AddArc(boundsArcEnd, 180, 90)

        ' Long Line 1 zeichnen bis zur oberen rechten Ecke
        boundsArcEnd.X = bounds.Right - boundsArcEnd.Width - 1
        ' The right and bottom edges use Right - 1 and Bottom - 1 because Rectangle.Right and
        ' Bottom lie just outside the rectangle.
        graphPath.AddLine(bounds.Left + cornerRadius, bounds.Top, bounds.Right - cornerRadius, bounds.Top)

        ' Obere rechte Ecke
        graphPath.AddArc(boundsArcEnd, 270, 90)

        ' Lange Seitenline herunterlaufend bis unterer rechter Ecke
        graphPath.AddLine(bounds.Right - 1, bounds.Top + cornerRadius, bounds.Right - 1, bounds.Bottom - cornerRadius)

        ' Untere rechte Ecke zeichnen
        boundsArcEnd.Y = bounds.Bottom - cornerRadius - 1
        graphPath.AddArc(boundsArcEnd, 0, 90)

        ' Lange untere Line bis zur unteren linken Ecke
        graphPath.AddLine(bounds.Right - cornerRadius - 1, bounds.Bottom - 1, bounds.Left + cornerRadius, bounds.Bottom - 1)

        ' Ecke unten links
        boundsArcEnd.X = bounds.Left
        graphPath.AddArc(boundsArcEnd, 90, 90)

        ' Zeichnerpfad abschließen
        graphPath.CloseFigure()
        Return graphPath
    End Function

    '' HELP METHODE: DrawRoundedRectangle, zeichnet das Rechteck mit einem Objekt Pen
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, das die Ecken abgerundet haben soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' PARAMETER  : LinePen - Pen, um Lines zu zeichnen
    Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal cornerRadius As Integer, ByVal linePen As Pen)
        Dim gContainer As Drawing2D.GraphicsContainer
        ' The container restores the caller's SmoothingMode after drawing.
        gContainer = g.BeginContainer
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using gPath As Drawing2D.GraphicsPath = JtDrawingHelper.CreateRoundedGraphicsPath(bounds, cornerRadius)
            g.DrawPath(linePen, gPath)
        End Using
        g.EndContainer(gContainer)
    End Sub

    '' HELP METHODE: DrawRoundedRectangle, zeichnet das Rechteck direkt mit Eckenabrundung
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, das die Ecken abgerundet haben soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' PARAMETER  : LineColor - Farbe des zu zeichnenden Rahmens
    '' PARAMETER  : LineWidth - breite des zu zeichnenden Rahmens
    Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal cornerRadius As Integer, ByVal lineColor As Color, ByVal lineWidth As Integer, ByVal lineDashStyle As Drawing2D.DashStyle)
        ' This pen is disposed here. A pen passed to the other overload stays owned by the caller.
        Using drawPen As New Pen(lineColor, lineWidth)
            drawPen.DashStyle = lineDashStyle
            DrawRoundedRectangle(g, bounds, cornerRadius, drawPen)
        End Using
    End Sub

    '' HELP METHODE: FillRoundedRectangle, füllt das Rechteck direkt mit Eckenabrundung
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, das die Ecken abgerundet haben soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' PARAMETER  : FillBrush - Brush, mit dem das Rechteck ausgefüllt werden soll
    Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal cornerRadius As Integer, ByVal fillBrush As Brush)
        ' A negative radius counts as 0, and 0 fills a plain rectangle without a path.
        If cornerRadius < 0 Then cornerRadius = 0

        Dim gContainer As Drawing2D.GraphicsContainer
        gContainer = g.BeginContainer
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        If cornerRadius = 0 Then
            g.FillRectangle(fillBrush, bounds)
        Else
            Using gPath As Drawing2D.GraphicsPath = JtDrawingHelper.CreateRoundedGraphicsPath(bounds, cornerRadius)
                g.FillPath(fillBrush, gPath)
            End Using
        End If

        g.EndContainer(gContainer)
    End Sub

    '' HELP METHODE: FillRoundedRectangle, füllt das Rechteck direkt mit Eckenabrundung
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, das die Ecken abgerundet haben soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' PARAMETER  : FillColor - Farbe, um die Fläche auszufüllen
    Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal cornerRadius As Integer, ByVal fillColor As Color)
        Using solidFillBrush As New SolidBrush(fillColor)
            FillRoundedRectangle(g, bounds, cornerRadius, solidFillBrush)
        End Using
    End Sub

    '' HELP METHODE: FillRoundedRectangleWithColorGradient, füllt das Rechteck direkt mit einem Fabverlauf und Eckenabrundung
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, das die Ecken abgerundet haben soll
    '' PARAMETER  : CornerRaduis - Radius der Eckenabrundung
    '' PARAMETER  : StartColor - Startfarbe des Farbverlaufes
    '' PARAMETER  : EndColor - Endfarbe Farbverlaufes
    '' PARAMETER  : Angle - Angle, in dem die Gradientfarben verlaufen sollen
    Public Shared Sub FillRoundedRectangleWithColorGradient(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal cornerRadius As Integer, ByVal startColor As Color, ByVal endColor As Color, ByVal angle As Integer)
        ' The angle is in degrees, measured clockwise from the x-axis. Empty bounds make the brush
        ' constructor throw.
        Using gradBrush As New Drawing2D.LinearGradientBrush(bounds, startColor, endColor, angle)
            FillRoundedRectangle(g, bounds, cornerRadius, gradBrush)
        End Using
    End Sub

    '' HELP METHODE: DrawSplitter, zeichnet einen verschiebbaren Splitterbalken
    '' PARAMETER  : G - Grafik Element
    '' PARAMETER  : Bounds - Rechteck, in dem gezeichnet werden soll
    '' PARAMETER  : Orientation - Orientation des Splitterbalkens
    '' PARAMETER  : BackColor - Hintergrundfarbe für den Splitterbalken
    '' PARAMETER  : BorderColor - Farbe des Randes
    '' PARAMETER  : HighlightColor - Highlightfarbe
    Public Shared Sub DrawSplitter(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal orientation As System.Windows.Forms.Orientation, ByVal backColor As Color, ByVal borderColor As Color, ByVal highlightColor As Color)
        Using backBrush As New SolidBrush(backColor)
            g.FillRectangle(backBrush, bounds)
        End Using

        Using borderPen As New Pen(borderColor)
            Using highPen As New Pen(highlightColor)
                If orientation = System.Windows.Forms.Orientation.Vertical Then
                    ' The grip starts 22 px before the centre and moves 3 px per line. Y = 0 and
                    ' Height = 100 give lines at 31, 34, 37, 40, 43 and 46, each with a highlight
                    ' 1 px below.
                    Dim gripLine As Integer = bounds.Y + bounds.Height \ 2 - 12
                    gripLine -= 10
                    For i As Integer = 0 To 5
                        gripLine += 3
                        g.DrawLine(borderPen, bounds.Left, gripLine, bounds.Right - 1, gripLine)
                        g.DrawLine(highPen, bounds.Left, gripLine + 1, bounds.Right - 1, gripLine + 1)
                    Next
                    ' Side borders at Left and Right - 1 keep the outline inside bounds.
                    g.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom)
                    g.DrawLine(borderPen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom)
                Else
                    Dim gripLine As Integer = bounds.X + bounds.Width \ 2 - 12
                    gripLine -= 10
                    For i As Integer = 0 To 5
                        gripLine += 3
                        g.DrawLine(borderPen, gripLine, bounds.Top, gripLine, bounds.Bottom)
                        g.DrawLine(highPen, gripLine + 1, bounds.Top, gripLine + 1, bounds.Bottom)
                    Next
                    g.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Right, bounds.Top)
                    g.DrawLine(borderPen, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
                End If
            End Using
        End Using
    End Sub
End Class

#End Region
End Namespace
