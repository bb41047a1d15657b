Imports System.Windows.Forms
Imports System.Runtime.InteropServices


Namespace Windows.Forms
#Region "UIByteEditorCommands"
    ''' <summary>
    ''' Derives from UIEditViewBaseCommandCollection where commands are put into.
    ''' This type of collection replaces the Delete and Backspace
    ''' key commands with byte editor specific ones.
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> _
    Public Class UIByteEditorCommands : Inherits UIEditViewBaseCommandCollection
        Public Sub New(ByVal owner As UIByteEditor)
            MyBase.New(owner)
            ' The base constructor has already filled the table, so each key is removed before it
            ' is added again to keep a single entry per key.
            m_lookupTable.Remove(Keys.Delete)
            ' Delete and Backspace get byte editor commands instead of the generic ones.
            m_lookupTable.Add(Keys.Delete, New UIByteEditorDeleteKeyDown(owner))
            m_lookupTable.Remove(Keys.Back)
            m_lookupTable.Add(Keys.Back, New UIByteEditorBackspaceKeyDown(owner))
        End Sub
    End Class
#End Region
#Region "ByteEditorActionBase"
    <ComVisible(True)> _
    Public MustInherit Class ByteEditorActionBase : Inherits [Shared].BxAction
        Protected ByteEditor As UIByteEditor
        Public Sub New(ByVal owner As UIByteEditor)
            ' Checked once here so every derived action can use ByteEditor without its own null
            ' check.
            If owner Is Nothing Then
                Throw New ArgumentNullException("owner")
            End If
            ByteEditor = owner
        End Sub
    End Class
#End Region
End Namespace
