Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms

    ''' <summary>
    ''' Holds some additional information for the event
    ''' <see cref="BxHexeditor.SelectionChanged">Hexeditor.SelectionChanged</see>
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorSelectionChangedArgs
        Inherits EventArgs

        Private m_OldSelection As BxLongSpan
        Private m_CurrentSelection As BxLongSpan
        Private m_DirtyRange As BxLongSpan

        ''' <summary>
        ''' Returns the selection before the event was fired.
        ''' </summary>
        Public ReadOnly Property OldSelection() As BxLongSpan
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return m_OldSelection
            End Get
        End Property

        ''' <summary>
        ''' Returns the selection assigned to <see cref="BxHexeditor.SelectedSpan"/>
        ''' </summary>
        Public ReadOnly Property CurrentSelection() As BxLongSpan
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return m_CurrentSelection
            End Get
        End Property

        ''' <summary>
        ''' Returns a BxLongSpan that has to be redrawn after a Selection change.
        ''' </summary>
        Public ReadOnly Property DirtyRange() As BxLongSpan
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return m_DirtyRange
            End Get
        End Property

        Public Sub New(ByVal oldSelection As BxLongSpan, ByVal currentSelection As BxLongSpan)
            m_OldSelection = oldSelection
            m_CurrentSelection = currentSelection
            ' Starts from the old selection and is extended by the current one, so it covers bytes
            ' that lost the selection and bytes that gained it. For example, old 10..20 and new
            ' 15..30 give 10..30.
            m_DirtyRange = oldSelection
            m_DirtyRange.Extend(m_CurrentSelection)
        End Sub
    End Class

End Namespace
