' Abstract base for chip drawings made of pins. It holds size, pin width, horizontal and vertical
' pin counts and a modified flag, and each raises its event only when the value changes.
' Subclasses supply the pin count and pin-mode get/set, and may override the mirror and rotate
' operations, which do nothing here. A pin count change calls the overridable hook before raising
' the public event, so a subclass can rebuild its layout and publish a new size through SetSize
' before listeners see the change.
Imports System.ComponentModel

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustInherit Class BxChip
        Inherits BxUIGroupControl
        Implements IBxChip


        ''' <summary>
        ''' Public shared cache, filled by the property below on first read from the PinMode row
        ''' with ID 93 and reused by every chip.
        ''' </summary>
        Public Shared theGlobalNotConnectedPinText As String = Nothing
        Public Shared ReadOnly Property GlobalNotConnectedPinText() As String
            Get
                If theGlobalNotConnectedPinText Is Nothing Then
                    theGlobalNotConnectedPinText = Bridalio.Database.SqLiteDb.GetInstance(Database.DataBaseEnum.ChipDb, False).GetDataString("SELECT Name FROM PinMode WHERE PinModeID = 93", True)
                End If
                Return theGlobalNotConnectedPinText
            End Get
        End Property

        Public Event HorizontalPinCountChanged As EventHandler
        Public Event VerticalPinCountChanged As EventHandler
        Public Event ModifiedChanged As EventHandler
        Public Event Resized As EventHandler

        Private myModified As Boolean

        ''' <summary>
        ''' ModifiedChanged fires only on a true transition, so setting True repeatedly raises it
        ''' once.
        ''' </summary>
        Public Property Modified As Boolean
            Get
                Return myModified
            End Get
            Set(ByVal value As Boolean)
                If myModified <> value Then
                    Me.myModified = value
                    RaiseEvent ModifiedChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public MustOverride Sub SetPinMode(ByVal pinNumber As Integer, ByVal pinModeID As Integer) Implements IBxChip.SetPinMode
        Public MustOverride Function GetPinModes() As Integer() Implements IBxChip.GetPinModes
        Public MustOverride Function GetMode(ByVal pinNumber As Integer) As Integer Implements IBxChip.GetMode
        Public MustOverride ReadOnly Property PinCount() As Integer Implements IBxChip.PinCount


        Private myPinWidth As Integer
        Public ReadOnly Property PinWidth() As Integer Implements IBxChip.PinWidth
            Get
                Return myPinWidth
            End Get
        End Property

        ''' <summary>
        ''' Combines Origin with the size last given to SetSize.
        ''' </summary>
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return New Rectangle(Me.Origin, Me.Size)
            End Get
        End Property

        ''' <summary>
        ''' No-op defaults for MirrorPins, RotatePinsLeft and RotatePinsRight; BxDIPChip overrides
        ''' all three.
        ''' </summary>
        Public Overridable Sub MirrorPins() Implements IBxChip.MirrorPins

        End Sub

        Public Overridable Sub RotatePinsLeft() Implements IBxChip.RotatePinsLeft

        End Sub

        Public Overridable Sub RotatePinsRight() Implements IBxChip.RotatePinsRight

        End Sub

        Public Sub New(ByVal aHost As IBxUIHost, ByVal aOrigin As Point, ByVal aPinWidth As Integer)
            MyBase.New(aHost, aOrigin)
            Me.myPinWidth = aPinWidth
        End Sub

        Private mySize As Size
        Public ReadOnly Property Size As Size Implements IBxChip.Size
            Get
                Return mySize
            End Get
        End Property

        ''' <summary>
        ''' Only subclasses set the size, and Resized is raised only when the value differs.
        ''' </summary>
        Protected Sub SetSize(ByVal value As Size)
            If Me.mySize <> value Then
                Me.mySize = value
                RaiseEvent Resized(Me, EventArgs.Empty)
            End If
        End Sub

        Private myHorizontalPinCount As Integer = 0
        Public Property HorizontalPinCount() As Integer
            Get
                Return myHorizontalPinCount
            End Get
            Set(ByVal value As Integer)

                If myHorizontalPinCount <> value Then

                    ' Checked only after the equality test, so setting the current value never
                    ' throws; a negative value throws before anything changes.
                    If value < 0 Then Throw New ArgumentOutOfRangeException("value")

                    myHorizontalPinCount = value
                    ' The hook runs before the event so subclass state is rebuilt before listeners
                    ' react.
                    OnHorizontalPinCountChanged()
                    RaiseEvent HorizontalPinCountChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Protected Overridable Sub OnHorizontalPinCountChanged()

        End Sub

        Private myVerticalPinCount As Integer = 0
        Public Property VerticalPinCount() As Integer

            Get
                Return myVerticalPinCount
            End Get
            Set(ByVal value As Integer)
                If myVerticalPinCount <> value Then
                    ' Same rules as HorizontalPinCount: a negative value is rejected, and the hook
                    ' runs before the event.
                    If value < 0 Then Throw New ArgumentOutOfRangeException("value")
                    myVerticalPinCount = value
                    OnVerticalPinCountChanged()
                    RaiseEvent VerticalPinCountChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Protected Overridable Sub OnVerticalPinCountChanged()

        End Sub
    End Class


End Namespace
