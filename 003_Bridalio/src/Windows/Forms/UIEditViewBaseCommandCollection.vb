' Maps navigation, deletion and selection keys, including Shift and Control chords, to command
' objects bound to one UIEditView. The constructor fills the table once. Callers check Contains
' with the full KeyData and then fetch the command through the default Item property. A lookup
' matches the exact modifier combination, so an unlisted chord is not found.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms

  <ComVisible(True)>
  Public Class UIEditViewBaseCommandCollection

#Region "Attributes"

    Private m_View As UIEditView

    ''' <summary>
    ''' InitializeLookupTable replaces the initializer's dictionary; each command is created once,
    ''' and the same instance is returned on every lookup.
    ''' </summary>
    Protected m_lookupTable As Dictionary(Of Keys, UIEditViewCommand) = New Dictionary(Of Keys, UIEditViewCommand)

#End Region


#Region "Methods"


#Region "Construction"
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key, so each key combination can be registered only
    ''' once.
    ''' </summary>
    Private Sub InitializeLookupTable()
      m_lookupTable = New Dictionary(Of Keys, UIEditViewCommand)

      '### Aktionstasten
      m_lookupTable.Add(Keys.Right, New UIEditorCaretRight(m_View))
      m_lookupTable.Add(Keys.Left, New UIEditorCaretLeft(m_View))
      m_lookupTable.Add(Keys.Up, New UIEditorCaretUp(m_View))
      m_lookupTable.Add(Keys.Down, New UIEditorCaretDown(m_View))
      m_lookupTable.Add(Keys.Back, New UIEditorBackspaceKeyDown(m_View))
      m_lookupTable.Add(Keys.Delete, New UIEditorDeleteKeyDown(m_View))
      m_lookupTable.Add(Keys.End, New UIEditorEndDown(m_View))
      ' Modifier flags are OR-ed onto the key code, giving the same value as KeyEventArgs.KeyData
      ' for that chord.
      m_lookupTable.Add(Keys.End Or Keys.Control, New UIEditorCtrlEnd(m_View))
      m_lookupTable.Add(Keys.Home, New UIEditorPos1(m_View))
      m_lookupTable.Add(Keys.Home Or Keys.Control, New UIEditorCtrlPos1(m_View))

      m_lookupTable.Add(Keys.Next, New UIEditorPageDown(m_View))
      m_lookupTable.Add(Keys.Prior, New UIEditorPageUp(m_View))

      '##SHIFT VARIANTEN
      m_lookupTable.Add(Keys.End Or Keys.Shift, New UIEditorShiftEnd(m_View))
      m_lookupTable.Add(Keys.End Or Keys.Shift Or Keys.Control, New UIEditorCtrlShiftEnd(m_View))

      m_lookupTable.Add(Keys.Home Or Keys.Shift, New UIEditorShiftPos1(m_View))
      m_lookupTable.Add(Keys.Home Or Keys.Shift Or Keys.Control, New UIEditorCtrlShiftPos1(m_View))

      m_lookupTable.Add(Keys.Right Or Keys.Shift, New UIEditorShiftRight(m_View))
      m_lookupTable.Add(Keys.Left Or Keys.Shift, New UIEditorShiftLeft(m_View))
      m_lookupTable.Add(Keys.Up Or Keys.Shift, New UIEditorShiftUp(m_View))

      m_lookupTable.Add(Keys.Prior Or Keys.Shift, New UIEditorShiftPageUp(m_View))
      m_lookupTable.Add(Keys.Down Or Keys.Shift, New UIEditorShiftDown(m_View))
      m_lookupTable.Add(Keys.Next Or Keys.Shift, New UIEditorShiftPageDown(m_View))
    End Sub
#End Region


    Public Function Contains(keyData As Keys) As Boolean
      Return m_lookupTable.ContainsKey(keyData)
    End Function

#End Region


#Region "Properties"


    Default Public ReadOnly Property Item(keydata As Keys) As IBxAction
      Get
        ' An unregistered key throws KeyNotFoundException, so call Contains first.
        Return m_lookupTable(keydata)
      End Get
    End Property


#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      If (owner Is Nothing) Then
        Throw New ArgumentNullException("owner")
      End If
      ' The view must be stored before the table is built, since every command is created with it.
      m_View = owner
      Me.InitializeLookupTable()
    End Sub

#End Region

  End Class

End Namespace
