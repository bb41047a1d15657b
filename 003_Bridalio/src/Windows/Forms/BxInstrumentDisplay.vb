Namespace Windows.Forms
Partial Public Class BxInstrumentDisplay

#Region "Private Eigenschaften"

    ''' <summary>
    ''' Stellt den Namen, des Displays dar (bsp. Address).
    ''' </summary>
    ''' <remarks></remarks>
    Private mInstrumentName As String

    ''' <summary>
    ''' Stellt den Integer Wert dar der angezeigt werden soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private mMainValueInteger As Integer

    ''' <summary>
    ''' Stellt den Nachkommerstelligen Wert der angezeigt werden kann in Integer dar.
    ''' </summary>
    ''' <remarks></remarks>
    Private mMainValueSingle As Double

    ''' <summary>
    ''' Stellt den Integer Wert dar der angezeigt werden soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private mMainValueDisplay As BxInstrumentValueDisplay

    ''' <summary>
    ''' Speichert die Einheit des aktuellen Hauptwertes.
    ''' </summary>
    ''' <remarks></remarks>
    Private mMainValueUnit As BxInstrumentUnit


    ''' <summary>
    ''' Stellt den Nebenwert bzw den Wert in einer anderen Darstellung als Integer dar.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSubValueInteger As Integer

    ''' <summary>
    ''' Stellt den Nachkommerstelligen Wert des Nebenwertes dar. 
    ''' </summary>
    ''' <remarks></remarks>
    Private mSubValueSingle As Double

    ''' <summary>
    ''' Gibt die art an mit welchen Formateinstellungen die Daten in den Nebendisplay zu sehen sind.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSubValueDisplay As BxInstrumentValueDisplay

    ''' <summary>
    ''' Stellt die Einheit des Nebendisplaywertes dar.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSubValueUnit As BxInstrumentUnit


    ''' <summary>
    ''' This gives the voltage bands used to map the double value to HIGH or LOW in the Logic
    ''' display mode.
    ''' </summary>
    Private mLogicTypeVoltageRange As BxLogicTypes.BxLogicVoltageRange

#End Region

#Region "Public Eigenschaften"

    ''' <summary>
    ''' Stellt den Namen, des Displays dar (bsp. Address).
    ''' </summary>
    Public Property InstrumentName() As String
        Get
            Return mInstrumentName
        End Get
        Set(ByVal value As String)
            mInstrumentName = value
            ' The label is updated at once. No full refresh is needed for the name.
            Me.lblName.Text = mInstrumentName
        End Set
    End Property

    ''' <summary>
    ''' Stellt den zu Anzeigenden wert in Nachkommsteliger form Dar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetMainValue(ByVal value As Double)
        ' Each display keeps both an integer and a double value. The display mode decides which
        ' one is shown: integer for Hex and Decimal, double for Logic and Voltage.
        mMainValueSingle = value
        Refreshvalue(BxDisplay.MainDisplay)
    End Sub

    ''' <summary>
    ''' Stellt den zu Anzeigenden wert in Integer Form Dar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetMainValue(ByVal value As Integer)
        ' Storing the integer leaves the double value untouched. Switching the mode later shows
        ' whichever value was last stored for it.
        mMainValueInteger = value
        Refreshvalue(BxDisplay.MainDisplay)
    End Sub

    ''' <summary>
    ''' Gibt die art an mit welchen Formateinstellungen die Daten in den Hauptdisplay zu sehen sind.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MainValueDisplay() As BxInstrumentValueDisplay
        Get
            Return mMainValueDisplay
        End Get
        Set(ByVal value As BxInstrumentValueDisplay)
            mMainValueDisplay = value
            ' Changing the mode redraws at once with the already stored values.
            Refreshvalue(BxDisplay.MainDisplay)
        End Set
    End Property

    ''' <summary>
    ''' Die Einheit des Hauptwertes.
    ''' </summary>
    Public Property MainValueUnit() As BxInstrumentUnit
        Get
            Return mMainValueUnit
        End Get
        Set(ByVal value As BxInstrumentUnit)
            mMainValueUnit = value
            Refreshvalue(BxDisplay.MainDisplay)
        End Set
    End Property

    ''' <summary>
    ''' Stellt den zu Anzeigenden wert in Nachkommsteliger form Dar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSubValue(ByVal value As Double)
        mSubValueSingle = value
        Refreshvalue(BxDisplay.SubDisplay)
    End Sub

    ''' <summary>
    ''' Stellt den zu Anzeigenden wert in Integer Form Dar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSubValue(ByVal value As Integer)
        mSubValueInteger = value
        Refreshvalue(BxDisplay.SubDisplay)
    End Sub

    ''' <summary>
    ''' Gibt die art an mit welchen Formateinstellungen die Daten in den Nebendisplay zu sehen sind.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SubValueDisplay() As BxInstrumentValueDisplay
        Get
            Return mSubValueDisplay
        End Get
        Set(ByVal value As BxInstrumentValueDisplay)
            mSubValueDisplay = value
            Refreshvalue(BxDisplay.SubDisplay)
        End Set
    End Property

    Public Property SubValueUnit() As BxInstrumentUnit
        Get
            Return mSubValueUnit
        End Get
        Set(ByVal value As BxInstrumentUnit)
            mSubValueUnit = value
            Refreshvalue(BxDisplay.SubDisplay)
        End Set
    End Property


    Public Property InfoText() As String
        Get
            Return Me.lblInfo.Text
        End Get
        Set(ByVal value As String)
            Me.lblInfo.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the range does not redraw. The new range takes effect on the next value, mode or
    ''' unit change, or on Refresh.
    ''' </summary>
    Public Property LogicTypeVoltageRange() As BxLogicTypes.BxLogicVoltageRange
        Get
            Return mLogicTypeVoltageRange
        End Get
        Set(ByVal value As BxLogicTypes.BxLogicVoltageRange)
            mLogicTypeVoltageRange = value
        End Set
    End Property

#End Region

#Region "Konstrukor"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This goes through the property, so the label shows the name right after construction.
        InstrumentName = "Display 0"
        ' Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region "Public Funktionen"
    ''' <summary>
    ''' Erzwingt die Aktualisierung des Controls.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' The base refresh runs first, then both label texts are rebuilt from the stored values.
        RefreshValue(BxDisplay.MainDisplay)
        RefreshValue(BxDisplay.SubDisplay)
    End Sub
#End Region

#Region "Private Funktionen"
    ''' <summary>
    ''' Aktualisiert die angezeigten Werte die Dargestellt werden sollen.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshValue(ByVal Display As BxDisplay)

        Dim ctrllbl As Label

        Dim ctrlvaluedisplay As BxInstrumentValueDisplay
        Dim ctrlvalueinteger As Integer
        Dim ctrlvaluesingle As Double
        Dim ctrlunit As BxInstrumentUnit


        ' Überprüft ob es sich um das Hauptdisplay bzw um das Nebendisplay handelt.
        If Display = BxDisplay.MainDisplay Then
            ' Setzt den Label auf den Hauptdisplaylabel 
            ctrllbl = Me.lblValue

            ' Entnimmt die Displaywerte aus den Ineternensteuerungsvariabeln 
            ' für das Hauptdisplay.
            ctrlvaluedisplay = Me.mMainValueDisplay
            ctrlvalueinteger = Me.mMainValueInteger
            ctrlvaluesingle = Me.mMainValueSingle
            ctrlunit = mMainValueUnit
        Else
            ' Setzt den Label auf den Nebendisplay
            ' DAmit keine anderen möglichkeiten offen bleiben.
            ctrllbl = Me.lblSubValue

            ' Entnimmt die Displaywerte aus den Ineternensteuerungsvariabeln
            ' für das Nebendisplay.
            ctrlvaluedisplay = Me.mSubValueDisplay
            ctrlvalueinteger = Me.mSubValueInteger
            ctrlvaluesingle = Me.mSubValueSingle
            ctrlunit = mSubValueUnit
        End If

        ' Formatiert je nach Einstellung der Wert und zeigt in an.
        Select Case ctrlvaluedisplay
            Case BxInstrumentValueDisplay.HexadecimalNumber
                ' The integer is shown in uppercase hex with an "h" suffix: 255 gives "FFh", and
                ' -1 gives "FFFFFFFFh".
                ctrllbl.Text = String.Format("{0:X}h", ctrlvalueinteger)
            Case BxInstrumentValueDisplay.DecimalNumber
                ctrllbl.Text = String.Format("{0}", ctrlvalueinteger)
            Case BxInstrumentValueDisplay.Logic
                ' A value in neither voltage band is shown as "-!-".
                Select Case BxLogicTypes.GetLogicType(ctrlvaluesingle, Me.mLogicTypeVoltageRange)
                    Case BxLogicType.High
                        ctrllbl.Text = ("HIGH")
                    Case BxLogicType.Low
                        ctrllbl.Text = ("LOW")
                    Case BxLogicType.Voltage
                        ctrllbl.Text = ("-!-")
                End Select
            Case BxInstrumentValueDisplay.Voltage
                ' This uses three decimals followed by the unit enum name. For example, 3.3 gives
                ' "3.300" followed by the unit name, and the decimal separator follows the current
                ' culture.
                ctrllbl.Text = String.Format("{0:0.000}" + ctrlunit.ToString, ctrlvaluesingle)
            Case BxInstrumentValueDisplay.None
                ctrllbl.Text = ""
            ' An unknown mode leaves the label text unchanged.
            Case Else

        End Select
    End Sub

#End Region

#Region "Private Enumeration"
    ''' <summary>
    ''' Steuersequenzen für automatische zuweißung.
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum BxDisplay As Integer
        MainDisplay = 0
        SubDisplay = 1
    End Enum
#End Region

End Class

End Namespace
