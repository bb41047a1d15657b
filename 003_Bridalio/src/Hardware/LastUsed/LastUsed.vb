' Keeps most-recently-used lists of files, projects, chips and filters, each held by one shared
' instance of a subclass of a common base. The base stores each entry as a pair of an integer ID
' and a string, in two collections kept in step by index. Inserting a pair moves it to the front,
' removes equal pairs, trims the list to MaxValues and notifies registered observers. FillComboBox
' turns the pairs into combo box items. Shared methods copy all four lists to and from the
' settings object, and loading replays each saved array from last to first so the saved order
' comes back unchanged.
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports Bridalio.Shared

Namespace Hardware.LastUsed

    Public Class LastUsedFiles
        Inherits LastUsedGeneric
        ''' <summary>
        ''' Returns the shared instance; the field initializer already creates it, and the Nothing
        ''' check creates a new one only if the field holds Nothing.
        ''' </summary>
        Public Shared Function GetInstance() As LastUsedFiles
            If mLastUsedFiles Is Nothing Then
                mLastUsedFiles = New LastUsedFiles
            End If
            Return mLastUsedFiles
        End Function : Private Shared mLastUsedFiles As New LastUsedFiles

        ''' <summary>
        ''' Private so instances come only from GetInstance.
        ''' </summary>
        Private Sub New()
        End Sub

        '  Setzt Werte in die Gilde der aktuellen HServer, die zuletzt aufgerufen wurden
        Public Overloads Sub SetIntoLastUsed(ByVal value As String)
            ' Every file entry gets ID 0, so duplicates are found by the string alone, and an
            ' empty string is dropped by the base's guard.
            MyBase.SetIntoLastUsed(0, value)
        End Sub
    End Class

    Public Class LastUsedGeneric
        ''' <summary>
        ''' Each insert trims at most one trailing entry, so lowering this value shrinks a longer
        ''' list by one entry per later insert.
        ''' </summary>
        Public MaxValues As Integer = 10
        ''' <summary>
        ''' Parallel to LastUsedString: index z in one list belongs to index z in the other, and
        ''' every change below touches both at the same index.
        ''' </summary>
        Private LastUsedID As New Collection(Of Integer)
        Private LastUsedString As New Collection(Of String)
        Private mObservers As New Collection(Of iObserver)

        ''' <summary>
        ''' Protected so only the subclasses can create lists.
        ''' </summary>
        Protected Sub New()
        End Sub

        '  Readonly Property Observer
        Public ReadOnly Property Observers() As Collection(Of iObserver)
            Get
                Return mObservers
            End Get
        End Property

        '  Invokes Updating all Observers
        Private Sub UpdateControls()
            If Not mObservers Is Nothing Then
                For Each obs As iObserver In mObservers
                    ' Passes this list so the observer can read its current contents.
                    obs.Notify(Me)
                Next
            End If
        End Sub

        '  Setzt Werte in die Gilde der aktuellen HServer, die zuletzt aufgerufen wurden
        Public Overridable Sub SetIntoLastUsed(ByVal ID As Integer, ByVal value As String)

            ' Skips only when both parts are empty: (0, "") is ignored, while (0, "a.txt") or (5,
            ' "") are stored.
            If ID < 1 And value = "" Then
                Exit Sub
            End If

            Dim z As Integer = 0
            Do While z <= LastUsedID.Count - 1
                ' A pair counts as a duplicate only when both ID and string match, so the same
                ' string with a different ID is kept as a separate entry.
                If LastUsedID(z) = ID And LastUsedString(z) = value Then
                    LastUsedID.RemoveAt(z)
                    LastUsedString.RemoveAt(z)
                    ' Steps back after a removal so the next pass rechecks this index, which now
                    ' holds the following entry.
                    z -= 1
                End If
                z += 1
            Loop

            ' Index 0 is always the most recent entry.
            LastUsedID.Insert(0, ID)
            LastUsedString.Insert(0, value)

            Dim maxCount As Integer = LastUsedID.Count
            ' Example with MaxValues 10: ten distinct entries plus a new one give 11, and index
            ' 10, the oldest, is removed; re-inserting an existing entry keeps the count at 10, so
            ' nothing is trimmed.
            If maxCount > MaxValues Then
                LastUsedID.RemoveAt(maxCount - 1)
                LastUsedString.RemoveAt(maxCount - 1)
            End If
            UpdateControls()
        End Sub
        '  Gibt Werte der zuletzt benutzten Geräte zurück
        Public Function GetLastUsedIDs() As Integer()
            ' With an empty list the bound is -1, which yields an empty array rather than Nothing.
            Dim Last(LastUsedID.Count - 1) As Integer
            For z As Integer = 0 To LastUsedID.Count - 1
                Last(z) = LastUsedID(z)
            Next
            Return Last
        End Function
        Public Function GetLastUsedID() As Integer
            If LastUsedID.Count > 0 Then
                Return LastUsedID(0)
            Else
                ' -1 marks an empty list, while GetLastUsedString returns Nothing in that case.
                Return -1
            End If
        End Function
        Public Function GetLastUsedStrings() As String()
            Dim Last(LastUsedString.Count - 1) As String
            For z As Integer = 0 To LastUsedString.Count - 1
                Last(z) = LastUsedString(z)
            Next
            Return Last
        End Function
        Public Function GetLastUsedString() As String
            If LastUsedString.Count > 0 Then
                Return LastUsedString(0)
            Else
                Return Nothing
            End If
        End Function

        '  Deletes All last used section
        '  Refreshes comboboxes & Menuitems 
        Public Sub ClearList(ByVal sender As Object, ByVal e As System.EventArgs)
            LastUsedID.Clear()
            LastUsedString.Clear()
            UpdateControls()
        End Sub

        '  Füllt eine ComboBox mit den Geräten die zuletzt benutzt wurden
        Public Sub FillComboBox(ByVal cbo As ComboBox)

            '****************************
            '* Remember die Geräteliste *
            '****************************
            If LastUsedString Is Nothing Then Exit Sub
            ' Saved first because Items.Clear below resets the box's text and selection.
            Dim LastSelectedText As String = cbo.Text

            '****************************
            '* Füllt Gerätecombobox     *
            '****************************
            cbo.BeginUpdate()
            cbo.Items.Clear()
            For z As Integer = 0 To LastUsedString.Count - 1
                ' Pairs the string and ID from the same index.
                Dim idobject As New BxIdObject(LastUsedString(z), LastUsedID(z))
                cbo.Items.Add(idobject)
            Next

            ' A previous entry is put back as text; otherwise the most recent item is selected, or
            ' the text is cleared when the list is empty.
            If LastSelectedText <> "" Then  '  Setzte LastSelectedText neu
                cbo.Text = LastSelectedText
            Else                            '  Selektiere das erste Gerät
                If cbo.Items.Count > 0 Then
                    cbo.SelectedIndex = 0
                Else
                    cbo.Text = ""
                End If
            End If
            cbo.EndUpdate()
        End Sub

        '  Sends all Data from all Lastused Objects to the settings
        Public Shared Sub SendToSettingsProvider()
            ' For files, projects and filters only the strings are saved; chips also save their
            ' IDs in a separate array in the same order.
            Software.Settings.BridalioHardware.LastUsed.Files = LastUsedFiles.GetInstance.GetLastUsedStrings
            Software.Settings.BridalioHardware.LastUsed.Projects = LastUsedProjects.GetInstance.GetLastUsedStrings
            Software.Settings.BridalioHardware.LastUsed.Chips = LastUsedChips.GetInstance.GetLastUsedStrings
            Software.Settings.BridalioHardware.LastUsed.ChipVariantIDs = LastUsedChips.GetInstance.GetLastUsedIDs
            Software.Settings.BridalioHardware.LastUsed.Filters = LastUsedFilters.GetInstance.GetLastUsedStrings
        End Sub
        '  Receives all Data from all Lastused Objects from the settings
        Public Shared Sub GetFromSettingsProvider()
            ' Adds to whatever the lists already hold and does not clear them first.
            Dim Strings As String()
            Dim IDs As Integer()
            Dim z As Integer
            '****************************
            '*          Files           *
            '****************************
            Strings = Software.Settings.BridalioHardware.LastUsed.Files
            If Strings IsNot Nothing Then
                ' Walks backwards because each insert goes to the front: saved ["a","b","c"]
                ' inserts c, then b, then a, giving [a,b,c]; with more than MaxValues saved
                ' entries the later ones are trimmed.
                For z = Strings.GetUpperBound(0) To 0 Step -1
                    LastUsedFiles.GetInstance.SetIntoLastUsed(Strings(z))
                Next
            End If
            '****************************
            '*         Projects         *
            '****************************
            Strings = Software.Settings.BridalioHardware.LastUsed.Projects
            If Strings IsNot Nothing Then
                For z = Strings.GetUpperBound(0) To 0 Step -1
                    LastUsedProjects.GetInstance.SetIntoLastUsed(Strings(z))
                Next
            End If
            '****************************
            '*           Chips          *
            '****************************
            Strings = Software.Settings.BridalioHardware.LastUsed.Chips
            IDs = Software.Settings.BridalioHardware.LastUsed.ChipVariantIDs
            ' Chips load only when both arrays exist.
            If Strings IsNot Nothing And IDs IsNot Nothing Then
                ' Uses the shorter array so both indexes stay in range, for example 3 IDs and 5
                ' strings load only the first three pairs.
                For z = Math.Min(IDs.Length, Strings.Length) - 1 To 0 Step -1
                    LastUsedChips.GetInstance.SetIntoLastUsed(IDs(z), Strings(z))
                Next
            End If
            '****************************
            '*          Filters         *
            '****************************
            Strings = Software.Settings.BridalioHardware.LastUsed.Filters
            If Strings IsNot Nothing Then
                For z = Strings.GetUpperBound(0) To 0 Step -1
                    LastUsedFilters.GetInstance.SetIntoLastUsed(Strings(z))
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Has no string-only overload, so callers pass the ID together with the string.
    ''' </summary>
    Public Class LastUsedChips
        Inherits LastUsedGeneric
        Public Shared Function GetInstance() As LastUsedChips
            If mLastUsedChips Is Nothing Then
                mLastUsedChips = New LastUsedChips
            End If
            Return mLastUsedChips
        End Function : Private Shared mLastUsedChips As New LastUsedChips

        Private Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Same pattern as LastUsedFiles, with every entry stored under ID 0.
    ''' </summary>
    Public Class LastUsedProjects
        Inherits LastUsedGeneric
        Public Shared Function GetInstance() As LastUsedProjects
            If mLastUsedProjects Is Nothing Then
                mLastUsedProjects = New LastUsedProjects
            End If
            Return mLastUsedProjects
        End Function : Private Shared mLastUsedProjects As New LastUsedProjects


        Private Sub New()
        End Sub

        '  Setzt Werte in die Gilde der aktuellen HServer, die zuletzt aufgerufen wurden
        Public Overloads Sub SetIntoLastUsed(ByVal value As String)
            MyBase.SetIntoLastUsed(0, value)
        End Sub
    End Class


    ''' <summary>
    ''' Same pattern as LastUsedFiles, with every entry stored under ID 0.
    ''' </summary>
    Public Class LastUsedFilters
        Inherits LastUsedGeneric
        Public Shared Function GetInstance() As LastUsedFilters
            If mLastUsedFilters Is Nothing Then
                mLastUsedFilters = New LastUsedFilters
            End If
            Return mLastUsedFilters
        End Function : Private Shared mLastUsedFilters As New LastUsedFilters

        Private Sub New()
        End Sub

        '  Setzt Werte in die Gilde der aktuellen Filter, die zuletzt aufgerufen wurden
        Public Overloads Sub SetIntoLastUsed(ByVal value As String)
            MyBase.SetIntoLastUsed(0, value)
        End Sub
    End Class

End Namespace
