' Holds the display options for a chip tree view and turns the programmer-related ones into SQL
' fragments that a caller splices into its chip query: extra table names for the FROM list and
' extra AND conditions. Setting ChipEditorMode, ShowChipsForProgrammerID or
' ShowChipsForProgrammerHardwareVersion rebuilds both fragments through
' UpdateProgrammerSqlQueries. Clone copies the settings through these properties, so the copy
' rebuilds its own fragments.
Namespace Hardware
Public Class BxChipTreeViewSettings

  Public ShowTechnology As Boolean = True
  Public ShowManufacturer As Boolean = True
  Public SqlFilter As String
  Public ChipTable As DataTable
  Private mChipEditorMode As Boolean
  ''' <summary>
  ''' Any value of zero or below means no programmer filter; only IDs above zero add the support
  ''' tables.
  ''' </summary>
  Private mShowChipsForProgrammerID As Integer = -2
  Private mShowChipsForProgrammerHardwareVersion As String
  Private mShowChipsForProgrammerHardwareVersionInteger As Integer
  Private mShowChipVariantList As Boolean = True
  Private mSqlProgrammerTables As String
  ''' <summary>
  ''' Starts equal to what UpdateProgrammerSqlQueries produces with no programmer and no editor
  ''' mode.
  ''' </summary>
  Private mSqlProgrammerID As String = " AND m.Name <> 'Intern' "

  Public Function Clone() As BxChipTreeViewSettings
    ' ChipEditorMode is set before ShowChipVariantList because its setter overwrites the
    ' variant-list flag. ChipTable is not carried over.
    Return New BxChipTreeViewSettings() With {
      .ChipEditorMode = mChipEditorMode,
      .ShowChipVariantList = mShowChipVariantList,
      .ShowChipsForProgrammerID = mShowChipsForProgrammerID,
      .ShowChipsForProgrammerHardwareVersion = mShowChipsForProgrammerHardwareVersion,
      .ShowTechnology = ShowTechnology,
      .ShowManufacturer = ShowManufacturer,
      .SqlFilter = SqlFilter
    }
  End Function

  Public Property ChipEditorMode As Boolean
    Get
      Return mChipEditorMode
    End Get
    Set(value As Boolean)
      mChipEditorMode = value
      ' Entering editor mode hides the variant list, and leaving it shows the list again.
      mShowChipVariantList = Not mChipEditorMode
      UpdateProgrammerSqlQueries()
    End Set
  End Property

  Public Property ShowChipVariantList As Boolean
    Get
      Return mShowChipVariantList
    End Get
    Set(value As Boolean)
      mShowChipVariantList = value
    End Set
  End Property

  Public Property ShowChipsForProgrammerID As Integer
    Get
      Return mShowChipsForProgrammerID
    End Get
    Set(value As Integer)
      ' The fragments are rebuilt only on a change, so assigning the current ID does nothing.
      If value <> mShowChipsForProgrammerID Then
        mShowChipsForProgrammerID = value
        UpdateProgrammerSqlQueries()
      End If
    End Set
  End Property

  Public Property ShowChipsForProgrammerHardwareVersion As String
    Get
      Return mShowChipsForProgrammerHardwareVersion
    End Get
    Set(value As String)
      If (value <> mShowChipsForProgrammerHardwareVersion) Then
        mShowChipsForProgrammerHardwareVersion = value
        mShowChipsForProgrammerHardwareVersionInteger = BxUsbDeviceUtilities.GetVersionInteger(value)
        UpdateProgrammerSqlQueries()
      End If
    End Set
  End Property

  Public ReadOnly Property ShowChipsForProgrammerHardwareVersionInteger As Integer
    Get
      Return mShowChipsForProgrammerHardwareVersionInteger
    End Get
  End Property

  Private Sub UpdateProgrammerSqlQueries()

    ' For ID 5 and version integer 3, this adds "AND ps.ProgrammerID = 5 AND ps.HardwareVersion =
    ' 3". The aliases v and m must be defined by the caller's query.
    If (mShowChipsForProgrammerID > 0) Then
      mSqlProgrammerTables = ", ProgSupport ps, SupportState ss"

      mSqlProgrammerID = "     AND v.ChipVariantID = ps.ChipVariantID " &
           "     AND ps.ProgrammerID = " & mShowChipsForProgrammerID &
           "     AND ps.HardwareVersion = " & ShowChipsForProgrammerHardwareVersionInteger &
           "     AND ps.SupportStateID = ss.SupportStateID "


      ' With test and debug features on, any support state with Usable of 1 or more is kept.
      ' Otherwise Usable must be exactly 1.
      If GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then
        mSqlProgrammerID &= "     AND ss.Usable >= 1 "
      Else
        mSqlProgrammerID &= "     AND ss.Usable = 1 "
      End If
    Else
      mSqlProgrammerTables = ""
      mSqlProgrammerID = ""
    End If

    ' Rows from the manufacturer 'Intern' are hidden everywhere except in the chip editor.
    If Not mChipEditorMode Then 'deactivate it in chip editor
      mSqlProgrammerID &= " AND m.Name <> 'Intern' "
    End If
  End Sub

  Public ReadOnly Property SqlProgrammerTables As String
    Get
      Return mSqlProgrammerTables
    End Get
  End Property

  Public ReadOnly Property SqlProgrammerID As String
    Get
      Return mSqlProgrammerID
    End Get
  End Property

End Class
End Namespace
