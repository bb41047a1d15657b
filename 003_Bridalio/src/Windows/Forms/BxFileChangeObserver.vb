' Watches files opened by editors or documents and offers to reload them when they change on disk,
' using only shared state and a polling Windows Forms timer. Code that writes a file brackets the
' write with StartFileOperation and EndFileOperation. The first call pauses polling and counts a
' pending operation; the second records the file's new write time, adding an entry if needed, and
' restarts a one-second poll once nothing is pending. Each tick compares every entry's stored
' write time with the file and then reloads it, asks the user, or stops watching it, depending on
' AutoReloadModifications and any answer remembered for that file.
Option Explicit On

Imports System.IO
Imports Bridalio.Localizer

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> Public Class BxFileChangeObserver

        ''' <summary>
        ''' One watched object. FileAutoReload holds a remembered yes, so later changes reload
        ''' without asking.
        ''' </summary>
        Private Class BxObservedItem
            Friend EditorOrDocument As Bridalio.Shared.IObservedItem
            Friend FileLastWriteTime As DateTime
            Friend FileAutoReload As Boolean = False

            Public Function GetFilePath() As String
                Return EditorOrDocument.FileName
            End Function

            Public Sub Reload()
                EditorOrDocument.Reload()
            End Sub

        End Class

        Private Shared mGlobalEnabled As Boolean = True

        Private Shared mAutoReloadModifications As Boolean

        Private Shared mObservedItems As New Collections.ObjectModel.Collection(Of BxObservedItem)
        Private Shared mShowAutoReloadWarning As Boolean

        Private Shared WithEvents mTimer As New System.Windows.Forms.Timer
        ''' <summary>
        ''' Count of StartFileOperation calls not yet matched by EndFileOperation while enabled;
        ''' polling restarts only when it is zero or below.
        ''' </summary>
        Private Shared mPendlingOperations As Integer

        ''' <summary>
        ''' Keeps Timer_Tick from running again while a pass is still in progress. EndFileOperation
        ''' can re-enable the timer at any time, and the modal dialogs shown during a pass pump
        ''' messages.
        ''' </summary>
        Private Shared Busy As Boolean

        Public Shared Property AutoReloadModifications() As Boolean
            Get
                Return mAutoReloadModifications
            End Get
            Set(ByVal value As Boolean)
                mAutoReloadModifications = value
            End Set
        End Property

        Public Shared Property GlobalEnabled() As Boolean
            Get
                Return mGlobalEnabled
            End Get
            Set(ByVal value As Boolean)
                ' Parsed as (mGlobalEnabled = value) = False, so it acts only on a change.
                ' Enabling restarts polling, while disabling leaves the timer running until its
                ' next tick stops it.
                If (mGlobalEnabled = value = False) Then
                    mGlobalEnabled = value
                    If mGlobalEnabled = True Then
                        mTimer.Enabled = True
                    End If
                End If
            End Set
        End Property

        Public Shared ReadOnly Property PendlingOperations() As Integer
            Get
                Return mPendlingOperations
            End Get
        End Property

        Public Shared Sub StartFileOperation()
            ' While disabled the call is not counted, and EndFileOperation likewise skips the
            ' decrement. The pairs therefore stay balanced only if GlobalEnabled does not change
            ' in between.
            If mGlobalEnabled = True Then
                mTimer.Enabled = False
                mPendlingOperations += 1
            End If
            Exit Sub
        End Sub

        Public Shared Sub EndFileOperation(ByVal Editor As Bridalio.Shared.IEditor)
            If mGlobalEnabled = True Then
                mPendlingOperations -= 1
                ' Passes the editor's file name as it is now, after the write.
                EndFileOperation(Editor, Editor.FileName)
            End If
            Exit Sub
        End Sub

        Public Shared Sub RemoveObservedItem(ByVal Editor As Bridalio.Shared.IEditor)
            ' Removes only the first entry for this exact instance and exits at once, so the For
            ' Each does not go on over a collection it just changed.
            For Each currItem As BxObservedItem In mObservedItems
                If currItem.EditorOrDocument Is Editor Then
                    mObservedItems.Remove(currItem)
                    Exit Sub
                End If
            Next
        End Sub

        Public Shared Property ShowAutoReloadWarning() As Boolean
            Get
                Return mShowAutoReloadWarning
            End Get
            Set(ByVal value As Boolean)
                mShowAutoReloadWarning = value
            End Set
        End Property

        ''' <summary>
        ''' Records the file's current write time for this editor, adding an entry if none matches
        ''' by path (ignoring case) and instance. An empty name or a missing file records nothing,
        ''' yet polling is still restarted.
        ''' </summary>
        Private Shared Sub EndFileOperation(ByVal aObservedItem As Bridalio.Shared.IObservedItem, ByVal FileName As String)
            If String.IsNullOrEmpty(FileName) = True Then
                If mGlobalEnabled = True AndAlso mPendlingOperations <= 0 Then
                    ' A count below zero is reset; for example, two End calls after one Start give
                    ' -1, which becomes 0.
                    mPendlingOperations = 0
                    mTimer.Interval = 1000
                    mTimer.Enabled = True
                End If
            Else
                Try
                    Dim aFileInfo As New System.IO.FileInfo(FileName)
                    If aFileInfo.Exists = True Then
                        Dim found As Boolean = False
                        For Each ObservedItem As BxObservedItem In mObservedItems
                            ' Two editors on the same file therefore keep separate entries and
                            ' write times.
                            If (aObservedItem.FileName.Equals(ObservedItem.GetFilePath, StringComparison.OrdinalIgnoreCase) = True) Then
                                If (aObservedItem Is ObservedItem.EditorOrDocument) Then
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Storing the fresh write time keeps the program's own save
                                    ' from being reported as an outside change on the next tick.
                                    ObservedItem.FileLastWriteTime = aFileInfo.LastWriteTime
                                    found = True
                                    Exit For
                                End If
                            End If
                        Next

                        If (found = False) Then
                            Dim aNewObservedItem As New BxObservedItem
                            aNewObservedItem.EditorOrDocument = aObservedItem
                            aNewObservedItem.FileLastWriteTime = aFileInfo.LastWriteTime
                            mObservedItems.Add(aNewObservedItem)
                        End If
                    End If
                Finally
                    ' In Finally so polling resumes even if the file lookup throws; the exception
                    ' itself still reaches the caller.
                    If mGlobalEnabled = True AndAlso mPendlingOperations <= 0 Then
                        mPendlingOperations = 0
                        mTimer.Interval = 1000
                        mTimer.Enabled = True
                    End If
                End Try
            End If
        End Sub

        Private Shared Sub Timer_Tick() Handles mTimer.Tick

            ' A GlobalEnabled set to False takes effect here: the timer stops until it is enabled
            ' again.
            If mGlobalEnabled = False Then
                mTimer.Enabled = False
                Exit Sub
            End If

            If Busy Then : Exit Sub
            End If

            Busy = True
            ' The timer stays off for the whole pass so dialogs do not pile up, and it is switched
            ' back on at the end.
            mTimer.Enabled = False

            ' The loop runs backwards so removing the current entry does not shift entries not yet
            ' visited.
            For aPos As Integer = (mObservedItems.Count - 1) To 0 Step -1
                Dim ObservedItem As BxObservedItem = mObservedItems(aPos)

                If (ObservedItem.EditorOrDocument IsNot Nothing) Then
                    Try
                        Dim aFileName As String = ObservedItem.GetFilePath
                        If (String.IsNullOrEmpty(aFileName) = False) Then
                            Dim aFileInfo As New System.IO.FileInfo(aFileName)
                            ' Any difference in write time, earlier or later, counts as a change.
                            ' A missing file is skipped and keeps its entry.
                            If (aFileInfo.Exists AndAlso aFileInfo.LastWriteTime <> ObservedItem.FileLastWriteTime) Then
                                Dim Result As DialogResult
                                Dim IgnoreNextTime As Boolean
                                ' With global auto-reload nothing is asked. An entry with a
                                ' remembered yes is treated as Yes plus remember; otherwise the
                                ' user is asked, with a box to remember the answer for this file.
                                If (mAutoReloadModifications = False) Then
                                    If (ObservedItem.FileAutoReload = False) Then
                                        Result = BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Files.Messages.FileChangedAskForReload, aFileName), MessageBoxButtons.YesNo, System.Drawing.SystemIcons.Question.ToBitmap, MessageBoxDefaultButton.Button1, StringProvider.Strings.Common.RememberAnswerForThisFile, Nothing, Nothing)
                                        IgnoreNextTime = BxMsgBox.CheckBoxResult
                                    Else
                                        Result = System.Windows.Forms.DialogResult.Yes
                                        IgnoreNextTime = True
                                    End If
                                End If

                                If (mAutoReloadModifications = True) Then
                                    ObservedItem.Reload()
                                ElseIf Result = System.Windows.Forms.DialogResult.Yes Then
                                    ' The first time a yes is to be remembered, a warning with a
                                    ' don't-show-again box appears, unless it was switched off.
                                    ' Cancel keeps the answer from being remembered, though the
                                    ' file is still reloaded. A ticked box sets
                                    ' ShowAutoReloadWarning, which suppresses the warning from
                                    ' then on.
                                    If (IgnoreNextTime And ShowAutoReloadWarning = False And ObservedItem.FileAutoReload = False) AndAlso (mAutoReloadModifications = False) Then
                                        Result = BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.AutoReloadWarning, MessageBoxButtons.OKCancel, System.Drawing.SystemIcons.Warning.ToBitmap, MessageBoxDefaultButton.Button1, StringProvider.Strings.Common.DontShowThisDialogAgain, Nothing, Nothing)
                                        ShowAutoReloadWarning = BxMsgBox.CheckBoxResult

                                        If (Result <> System.Windows.Forms.DialogResult.OK) Then
                                            IgnoreNextTime = False
                                        End If
                                    End If

                                    ObservedItem.Reload()
                                    If IgnoreNextTime Then
                                        ObservedItem.FileAutoReload = True
                                    End If
                                ElseIf IgnoreNextTime = True Then
                                    ' No with remember stops watching this file entirely.
                                    mObservedItems.Remove(ObservedItem)
                                End If
                                ' Re-read after a reload or a plain No so the same change is not
                                ' reported again; only a later change triggers a new check.
                                aFileInfo = New System.IO.FileInfo(aFileName)
                                ObservedItem.FileLastWriteTime = aFileInfo.LastWriteTime
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure, including one in Reload, drops the entry so it is not
                        ' retried every second.
                        mObservedItems.Remove(ObservedItem)
                    End Try
                Else
                    ' An entry without an observed object is dropped.
                    mObservedItems.Remove(ObservedItem)
                End If
            Next

            ' Polling resumes after each pass whatever the pending count, at the interval last
            ' set.
            mTimer.Enabled = True
            Busy = False
        End Sub

    End Class

End Namespace
