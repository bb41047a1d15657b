' Draws a square chip outline and places one pin control at each position around its four sides,
' reusing a pin list that only grows. CreatePLCCPackage rebuilds the shape list from the
' horizontal and vertical counts. It walks counterclockwise from the top of the left side, and
' CalcPinNumber maps each step of that walk to an entry of the pin list, which decides where pin 1
' lands. The build runs from the constructor and again whenever either count changes. Pin texts
' hold the pin modes; the mode accessors and the rotate methods read and write them by list index,
' and any text change outside a rebuild marks the chip modified.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>
    ''' Defines a PLCC Chip (plastic leaded chip carrier)
    ''' </summary>
    <ComVisible(True)> _
    Public Class BxPLCCChip
        Inherits BxChip

        ' === Members ======================================================================================

        ' collection of all BxPins of this chip
        Private myPinList As New List(Of BxPLCCPin)


        ' === Properties ===================================================================================

        ''' <summary>
        ''' Gets the total pin count of this PLCC
        ''' </summary>
        Public Overrides ReadOnly Property PinCount() As Integer
            Get
                ' Two sides carry the horizontal count and two carry the vertical count, so 4 and
                ' 3 give 14 pins.
                Return (2 * Me.HorizontalPinCount + 2 * Me.VerticalPinCount)
            End Get
        End Property


        ' === Constructor ==================================================================================

        ''' <summary>
        ''' Creates a new PLCC instance
        ''' </summary>
        ''' <param name="aHost">Defines the associated host</param>
        ''' <param name="aOrigin">Defines the rendering origin</param>
        ''' <param name="xPins">Number of horizontal pins</param>
        ''' <param name="yPins">Number of vertical pins</param>
        Public Sub New(ByVal aHost As IBxUIHost, ByVal aOrigin As Point, ByVal xPins As Integer, ByVal yPins As Integer)
            MyBase.New(aHost, aOrigin, -1)

            ' Both counts must be set before the package is built, because CreatePLCCPackage and
            ' PinCount read them.
            Me.HorizontalPinCount = xPins
            Me.VerticalPinCount = yPins

            ' create PLCC in default size
            Me.CreatePLCCPackage()
        End Sub


        ' === Methods ======================================================================================

#Region "BxUIElement Implementation"

        ''' <summary>
        ''' Set while a rebuild runs: it keeps OnPinTextChanged from setting the modified flag and
        ''' makes a nested rebuild throw.
        ''' </summary>
        Private _creatingChip As Boolean
        Private Sub CreatePLCCPackage()
            If _creatingChip = True Then Throw New NotSupportedException()
            _creatingChip = True

            ' The shape list is rebuilt from scratch on each call, while the pin objects
            ' themselves persist in myPinList.
            Me.Items.Clear()

            Dim xPins As Integer = Me.HorizontalPinCount
            Dim yPins As Integer = Me.VerticalPinCount
            Dim totalPins As Integer = Me.PinCount

            ' create missing BxPins
            Dim newPin As BxPLCCPin
            ' The list only grows. If the counts shrink, surplus pins stay in the list but are not
            ' added to the shape list. Each new pin's caption is its one-based list position.
            While myPinList.Count < totalPins
                newPin = New BxPLCCPin(Nothing, Point.Empty, AnchorStyles.Left, myPinList.Count + 1, BxChip.GlobalNotConnectedPinText, -1)
                ' remember assignments so that we don't create them everytime
                AddHandler newPin.TextChanged, AddressOf OnPinTextChanged
                myPinList.Add(newPin)
            End While

            ' Captions alternate black and green by placement order, not by pin number.
            Dim colors As Color() = New Color() {Color.Black, Color.Green}

            ' set default size
            Me.SetSize(New Size(xPins * 20 + 30, (yPins * 20) + 30))

            ' 1. add element body
            Me.Items.AddRect(Me.Origin, Me.Size)

            ' 2. insert BxPins
            ' left pins
            Dim pinOrigin As Point = Me.Origin
            ' Left side: the first pin sits 20 below the top corner, then each next one 20 further
            ' down.
            pinOrigin.Y += 20
            Dim pinNum As Integer = 1

            Dim pinIndex As Integer
            Dim i As Integer = 1
            For i = 1 To yPins
                ' pinNum counts placements from 1 to PinCount, and CalcPinNumber turns it into a
                ' one-based list position, so the caption shown at a placement can differ from the
                ' placement number.
                newPin = myPinList(CalcPinNumber(pinNum) - 1)
                newPin.Origin = pinOrigin
                newPin.BorderSide = AnchorStyles.Left
                newPin.CaptionColor = colors(pinIndex Mod 2)
                pinIndex = pinIndex + 1


                ' impl: add inserted
                pinOrigin.Y += 20
                Me.Items.Add(newPin)

                pinNum += 1
            Next i

            ' bottom pins
            pinOrigin = Me.Origin
            ' Bottom side: pins run along the bottom edge from 32 right of the left corner, moving
            ' right.
            pinOrigin.Y += Me.Size.Height
            pinOrigin.X += 20 + 12

            i = 1
            For i = 1 To xPins
                newPin = myPinList(CalcPinNumber(pinNum) - 1)
                newPin.Origin = pinOrigin
                newPin.BorderSide = AnchorStyles.Bottom
                newPin.CaptionColor = colors(pinIndex Mod 2)
                pinIndex = pinIndex + 1


                ' impl: add inserted
                pinOrigin.X += 20
                Me.Items.Add(newPin)

                pinNum += 1
            Next i


            ' right pins
            pinOrigin = Me.Origin
            ' Right side: pins start 30 above the bottom edge and move upward, which keeps the
            ' walk counterclockwise.
            pinOrigin.Y += ((Me.Size.Height - 18) - 12)
            pinOrigin.X += Me.Size.Width

            i = 1
            For i = 1 To yPins
                newPin = myPinList(CalcPinNumber(pinNum) - 1)
                newPin.Origin = pinOrigin
                newPin.BorderSide = AnchorStyles.Right
                newPin.CaptionColor = colors(pinIndex Mod 2)
                pinIndex = pinIndex + 1

                ' impl: add inserted
                pinOrigin.Y -= 20
                Me.Items.Add(newPin)

                pinNum += 1
            Next i

            ' top pins
            pinOrigin = Me.Origin
            ' Top side: pins start 32 left of the right corner and move left, ending near the
            ' top-left corner.
            pinOrigin.X += (Me.Size.Width - 20 - 12)

            i = 1
            For i = 1 To xPins
                newPin = myPinList(CalcPinNumber(pinNum) - 1)
                newPin.Origin = pinOrigin
                newPin.BorderSide = AnchorStyles.Top
                newPin.CaptionColor = colors(pinIndex Mod 2)
                pinIndex = pinIndex + 1


                ' impl: add inserted
                pinOrigin.X -= 20
                Me.Items.Add(newPin)

                pinNum += 1
            Next i

            ' Cleared only after every pin is placed, so text changes during the build don't mark
            ' the chip modified.
            _creatingChip = False
        End Sub

#End Region

        ''' <summary>
        ''' Shifts placement numbers by half the horizontal count, rounded up, wrapping within
        ''' 1..pinSum. With 4 horizontal and 3 vertical pins, pinSum is 14 and mid is 2, so
        ''' placement 1 maps to 3, 12 to 14, 13 to 1 and 14 to 2. Pin 1 therefore sits on the top
        ''' side, second from the left.
        ''' </summary>
        Protected Overridable Function CalcPinNumber(ByVal normPinNumber As Integer) As Integer
            Dim pinSum As Integer = (Me.HorizontalPinCount * 2) + (Me.VerticalPinCount * 2)
            Dim mid As Integer = CInt(Math.Ceiling(Me.HorizontalPinCount / 2))

            Dim result As Integer = ((normPinNumber + mid) Mod pinSum)
            ' A zero remainder stands for the last pin, not pin 0.
            If result = 0 Then result = pinSum
            Return result
        End Function

#Region "Member Accessor Impelementations (from base class)"

        ''' <summary>
        ''' pinNumber is one-based and indexes the pin list directly, which matches the caption each
        ''' pin was created with.
        ''' </summary>
        Public Overrides Sub SetPinMode(ByVal pinNumber As Integer, ByVal pinModeID As Integer)
            myPinList.Item(pinNumber - 1).Text = BxPinMode.GetInstance().GetName(pinModeID)
        End Sub

        Public Overrides Function GetPinModes() As Integer()
            Dim result As New List(Of Integer)
            ' Modes come back in pin-number order, with index 0 holding pin 1.
            For i As Integer = 1 To Me.PinCount
                result.Add(Me.GetMode(i))
            Next
            Return result.ToArray
        End Function

        Public Overrides Function GetMode(ByVal pinNumber As Integer) As Integer
            Return BxPinMode.GetInstance().GetID(myPinList.Item(pinNumber - 1).Text)
        End Function

#End Region

        ' === Events =======================================================================================

        Private Sub OnPinTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If _creatingChip = False Then
                Me.Modified = True
            End If
        End Sub

        Protected Overrides Sub OnHorizontalPinCountChanged()
            MyBase.OnHorizontalPinCountChanged()
            ' The rebuild makes the outline size, pin count and pin placement follow the new
            ' count.
            CreatePLCCPackage()
        End Sub

        Protected Overrides Sub OnVerticalPinCountChanged()
            MyBase.OnVerticalPinCountChanged()
            CreatePLCCPackage()
        End Sub

        Public Overrides Sub RotatePinsLeft()
            ' Shifts texts one position toward higher pin numbers, with the last wrapping to the
            ' first, so A,B,C becomes C,A,B. Only the first PinCount entries take part, and each
            ' assignment raises TextChanged, which marks the chip modified.
            Dim headText As String = myPinList(PinCount - 1).Text
            For i As Integer = PinCount - 1 To 1 Step -1
                myPinList(i).Text = myPinList(i - 1).Text
            Next i
            myPinList(0).Text = headText
            ' Repaints the host so the moved texts show.
            Me.Host.Invalidate()
        End Sub
        Public Overrides Sub RotatePinsRight()
            ' Rotates the other way: A,B,C becomes B,C,A.
            Dim headText As String = myPinList(0).Text
            For i As Integer = 0 To PinCount - 2
                myPinList(i).Text = myPinList(i + 1).Text
            Next i
            myPinList(PinCount - 1).Text = headText
            Me.Host.Invalidate()
        End Sub

    End Class

End Namespace
