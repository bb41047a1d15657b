' Paints an Image stretched over the whole control and steps through its frames on a 100 ms timer
' tick. Each tick advances ActiveFrame by one. ActiveFrame selects that frame on the image, raises
' ActiveFrameNumber and repaints, then wraps past the last frame back to 0. FramesCount caches the
' frame dimension and the last frame index that ActiveFrame relies on.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports System.Timers

Namespace Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> Public Class BxGifPictureBox : Inherits Control
    Public Event ActiveFrameNumber(ByVal number As Int32)
    ''' <summary>
    ''' WithEvents lets GifTimer_Elapsed attach through its Handles clause.
    ''' </summary>
    Public WithEvents GifTimer As System.Timers.Timer
#Region "Construktor"
    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or _
        ControlStyles.ResizeRedraw Or _
        ControlStyles.SupportsTransparentBackColor Or _
        ControlStyles.AllPaintingInWmPaint Or _
        ControlStyles.DoubleBuffer, True)
        MyBase.BackColor = Color.Transparent
        GifTimer = New System.Timers.Timer
        ' With the control as SynchronizingObject, Elapsed runs on the control's UI thread, so the
        ' frame change and Invalidate happen there.
        GifTimer.SynchronizingObject = Me
        GifTimer.Interval = 100
    End Sub
#End Region
#Region "Überschriebene Properties"
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' &H20 is WS_EX_TRANSPARENT. It is added to the extended styles from the
            ' base.
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property
    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            Return New Size(100, 45)
        End Get
    End Property
#End Region
#Region "Properties"
    ''' <summary>
    ''' The setter ignores the given value and, once an image is set, sizes the control to the
    ''' image; the getter likewise reports the image size when there is one.
    ''' </summary>
    Overloads Property Size() As Size
        Get
            If Not m_Image Is Nothing Then Size = m_Image.Size Else Size = MyBase.Size
        End Get
        Set(ByVal Value As Size)
            If Not m_Image Is Nothing Then MyBase.Size = m_Image.Size
        End Set
    End Property
    ''' <summary>
    ''' Refreshes the cache on every read, and returns the last zero-based frame index rather than
    ''' the count: a 5-frame image gives 4, no image gives 0.
    ''' </summary>
    ReadOnly Property FrameCount() As Int32
        Get
            FramesCount()
            Return m_FrameCount
        End Get
    End Property
    Overloads Property Image() As Image
        Get
            Return m_Image
        End Get
        Set(ByVal Value As Image)
            m_Image = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Values above the last index wrap to 0. Example: with frames 0..4, setting 5 selects frame 0.
    ''' Without an image nothing changes and no event is raised.
    ''' </summary>
    Protected Property ActiveFrame() As Int32
        Get
            Return m_intActiveFrame
        End Get
        Set(ByVal Value As Int32)
            ' Alter Typ Der Frame Zuweisung
            If Value > FrameCount Then Value = 0
            If Not m_Image Is Nothing AndAlso Value >= 0 And Value <= FrameCount Then
                m_intActiveFrame = Value
                m_Image.SelectActiveFrame(m_FrameDimension, Value)
                RaiseEvent ActiveFrameNumber(Value)
                Invalidate()
            End If
        End Set
    End Property
#End Region
#Region "Privat"
    Private Function FramesCount() As Int32
        ' Liefert die Anzahl der Bilder im Bild bzw. setzt sie auf 0
        If m_Image Is Nothing Then
            m_FrameCount = 0
            Return m_FrameCount
        Else
            ' Uses the image's first frame dimension, which ActiveFrame later passes to
            ' SelectActiveFrame.
            m_FrameDimension = New FrameDimension(m_Image.FrameDimensionsList(0))
            m_FrameCount = Image.GetFrameCount(m_FrameDimension) - 1
            Return m_FrameCount
        End If
    End Function
    Private Sub GifTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles GifTimer.Elapsed
        ActiveFrame = ActiveFrame + 1
    End Sub
    ''' <summary>
    ''' The timer is stopped before disposal so no further ticks reach the control.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            GifTimer.Stop()
            GifTimer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region
#Region "Wie immer beim onpaint des BMP"
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Not m_Image Is Nothing Then
            ' A Bitmap made from the image is drawn scaled to the control's current width and
            ' height, then disposed.
            Using bmp As New Bitmap(m_Image)
                e.Graphics.DrawImage(bmp, 0, 0, Width, Height)
            End Using
        End If
    End Sub
#End Region
#Region "m"
    Private m_Image As Image
    Private m_FrameDimension As FrameDimension
    Private m_FrameCount As Int32
    Private m_intActiveFrame As Int32
#End Region
End Class

End Namespace
