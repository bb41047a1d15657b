' Hosts a single BxChip drawing in a scrollable, double-buffered control and passes pin counts,
' pin modes, rotation and mirroring through to it. Changing PackageType rebuilds the chip in
' SetupChip. That method carries the old horizontal and vertical counts into the new package,
' replaces the only UI element, and sizes the scroll area. The chip's ModifiedChanged is re-raised
' from this control, and its Resized event recomputes AutoScrollMinSize. Because myChip is
' WithEvents, assigning a new chip moves both handlers onto it.
#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

#End Region ' Imports

Namespace Windows.Forms
Partial Public Class BxPinConfigurator
    Inherits Bridalio.Windows.Forms.BXUIComposer

    Public Event ModifiedChanged As EventHandler

    Public Property Modified As Boolean
        Get
            Return myChip.Modified
        End Get
        Set(value As Boolean)
            myChip.Modified = value
        End Set
    End Property

    Private WithEvents myChip As BxChip

    Public ReadOnly Property PinCount As Integer
        Get
            Return myChip.PinCount
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property XPins As Integer
        Get
            Return myChip.HorizontalPinCount
        End Get
        Set(value As Integer)
            myChip.HorizontalPinCount = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property YPins As Integer
        Get
            Return myChip.VerticalPinCount
        End Get
        Set(value As Integer)
            myChip.VerticalPinCount = value
        End Set
    End Property

    Public Sub ShiftPinsLeft()
        myChip.RotatePinsLeft()
    End Sub

    Public Sub ShiftPinsRight()
        myChip.RotatePinsRight()
    End Sub

    Public Sub MirrorPins()
        myChip.MirrorPins()
    End Sub

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        InitializeComponent()
        ' SetupChip needs InitializeComponent to have run first, since it clears UIElements and
        ' creates myChip. The line below then overrides the size SetupChip set: a chip 200 px tall
        ' gives a 400×300 scroll area.
        SetupChip()

        ' The UserControl's area is scrollable
        AutoScrollMinSize = New System.Drawing.Size(400, 50 + myChip.Size.Height + 50)
    End Sub

    ''' <summary>
    ''' Defaults to Dip, so the constructor's SetupChip builds a DIP chip.
    ''' </summary>
    Private myChipType As BxPackageType = BxPackageType.Dip
    <Category("Appearance")> _
        Public Property PackageType As BxPackageType
        Get
            Return myChipType
        End Get
        Set(value As BxPackageType)
            ' Assigning the current type does nothing, so the existing chip and its pin modes
            ' survive. Any other type discards the chip and builds a new one.
            If value <> myChipType Then
                myChipType = value
                SetupChip()
            End If
        End Set
    End Property

    Private Sub SetupChip()
        UIElements.Clear()

        Dim chipPos = New Point(155, 120)
        Dim xPinCount As Integer = 0
        Dim yPinCount As Integer = 0

        ' On the first call there is no chip yet, so both counts start at 0.
        If myChip IsNot Nothing Then
            xPinCount = myChip.HorizontalPinCount
            yPinCount = myChip.VerticalPinCount
        End If


        Select Case PackageType
            Case BxPackageType.Dip
                chipPos.Y = 24 '3*8
                ' DIP and SOP use only the vertical count, doubled into a total pin count; a
                ' vertical count of 8 gives 16 pins.
                myChip = New BxDIPChip(Me, chipPos, 2 * yPinCount, -1)
            Case BxPackageType.Sop
                myChip = New BxSOPChip(Me, chipPos, 2 * yPinCount)
            Case BxPackageType.Plcc
                ' PLCC and QFP need at least 2 pins per side, so a carried count of 0 becomes 2.
                xPinCount = Math.Max(2, xPinCount)
                yPinCount = Math.Max(2, yPinCount)
                myChip = New BxPLCCChip(Me, chipPos, xPinCount, yPinCount)
            Case BxPackageType.Qfp
                xPinCount = Math.Max(2, xPinCount)
                yPinCount = Math.Max(2, yPinCount)
                myChip = New BxQfpChip(Me, chipPos, xPinCount, yPinCount)
            Case BxPackageType.Bga
                ' BGA sits nearer the top-left and is clamped to at least a 4×4 grid; carried
                ' counts of 2 and 6 become 4 and 6.
                chipPos = New Point(40, 40)
                xPinCount = Math.Max(4, xPinCount)
                yPinCount = Math.Max(4, yPinCount)

                myChip = New BxBGAChip(Me, chipPos, xPinCount, yPinCount)
        End Select

        UIElements.Add(myChip)
        ' Calling the handler directly sizes the scroll area for the new chip without waiting for
        ' a Resized event.
        myChip_Resized(Me, System.EventArgs.Empty)
        Invalidate()
    End Sub

    Private Sub myChip_ModifiedChanged(sender As Object, e As System.EventArgs) Handles myChip.ModifiedChanged
        RaiseEvent ModifiedChanged(Me, System.EventArgs.Empty)
    End Sub

    Private Sub myChip_Resized(sender As Object, e As System.EventArgs) Handles myChip.Resized
        ' Every package gets 150 px of extra width, but only non-DIP/SOP packages also get 150 px
        ' below. For example, a DIP at origin (155,24) sized 100×300 gives 405×324.
        If PackageType = BxPackageType.Dip OrElse PackageType = BxPackageType.Sop Then
            AutoScrollMinSize = New System.Drawing.Size(myChip.Origin.X + myChip.Size.Width + 150, myChip.Origin.Y + myChip.Size.Height)
        Else
            AutoScrollMinSize = New System.Drawing.Size(myChip.Origin.X + myChip.Size.Width + 150, myChip.Origin.Y + myChip.Size.Height + 150)
        End If
    End Sub

    Public Sub SetPinMode(pinNumber As Integer, pinModeID As Integer)
        myChip.SetPinMode(pinNumber, pinModeID)
    End Sub

    Public Function GetPinModes() As Integer()
        Return myChip.GetPinModes()
    End Function
End Class
End Namespace
