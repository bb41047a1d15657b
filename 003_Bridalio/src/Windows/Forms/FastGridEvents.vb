' Provides a drag-and-drop data object and the event argument types for columns, rows and text.
' DragFormatObject keeps one text and one row and answers IDataObject requests for them by format
' name or by type, ignoring autoConvert. The remaining classes carry a column, a row, text or
' mouse details. ConvertTextDropToRowEventArgs also lets its receiver supply a row.
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Rows

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class DragFormatObject
        Implements IDataObject

        ''' <summary>
        ''' mFastRow and mText start as Nothing, and GetData returns Nothing for them until SetData
        ''' fills them.
        ''' </summary>
        Private mFastRow As Rows.FastRow = Nothing
        Private mText As String = Nothing
        Private mObject As Object = Nothing


        Public Function GetData(ByVal format As String) As Object Implements System.Windows.Forms.IDataObject.GetData
            Return GetData(format, False)
        End Function

        ''' <summary>
        ''' Both standard text format names map to the same string, and the row answers to a short
        ''' name and a fully qualified name. Unknown formats return Nothing.
        ''' </summary>
        Public Function GetData(ByVal format As String, ByVal autoConvert As Boolean) As Object Implements System.Windows.Forms.IDataObject.GetData
            Select Case format
                Case DataFormats.StringFormat, DataFormats.Text
                    Return mText
                Case "Bridalio.FastGrid.FastRow", "FastRow"
                    Return mFastRow
                Case Else
                    Return Nothing
            End Select

        End Function

        ''' <summary>
        ''' Type lookups match only the exact types String and FastRow, so a subclass type passed as
        ''' the format returns Nothing.
        ''' </summary>
        Public Function GetData(ByVal format As System.Type) As Object Implements System.Windows.Forms.IDataObject.GetData
            Select Case True
                Case format Is GetType(String)
                    Return mText
                Case format Is GetType(FastRow)
                    Return mFastRow
                Case Else
                    Return Nothing
            End Select
        End Function

        Public Function GetDataPresent(ByVal format As String) As Boolean Implements System.Windows.Forms.IDataObject.GetDataPresent
            Return GetDataPresent(format, False)
        End Function

        ''' <summary>
        ''' A format counts as present only when its field has been set, so an object holding only a
        ''' row reports no text.
        ''' </summary>
        Public Function GetDataPresent(ByVal format As String, ByVal autoConvert As Boolean) As Boolean Implements System.Windows.Forms.IDataObject.GetDataPresent
            Select Case format
                Case DataFormats.StringFormat, DataFormats.Text
                    Return mText IsNot Nothing

                Case "FastRow", "Bridalio.FastGrid.FastRow"
                    Return mFastRow IsNot Nothing

                ' FileDrop has an empty branch, so the function ends with its default result of
                ' False.
                Case DataFormats.FileDrop

                Case Else
                    Return False
            End Select

        End Function

        Public Function GetDataPresent(ByVal format As System.Type) As Boolean Implements System.Windows.Forms.IDataObject.GetDataPresent
            Select Case True
                Case format Is GetType(String)
                    Return mText IsNot Nothing
                Case format Is GetType(FastRow)
                    Return mFastRow IsNot Nothing
                Case Else
                    Return False

            End Select
        End Function

        Public Function GetFormats() As String() Implements System.Windows.Forms.IDataObject.GetFormats
            Return GetFormats(False)

        End Function

        Public Function GetFormats(ByVal autoConvert As Boolean) As String() Implements System.Windows.Forms.IDataObject.GetFormats
            ' The list is fixed and names all four formats even when the text or row is unset;
            ' GetDataPresent tells which ones are filled.
            Return New String() {DataFormats.StringFormat, DataFormats.Text, "FastRow", "Bridalio.FastGrid.FastRow"}

        End Function

        Public Sub SetData(ByVal data As Object) Implements System.Windows.Forms.IDataObject.SetData
            ' Without a format, only a FastRow is accepted, and any other data, a string included,
            ' is ignored.
            Select Case True
                Case TypeOf data Is FastRow
                    mFastRow = data
            End Select
        End Sub

        Public Sub SetData(ByVal format As String, ByVal autoConvert As Boolean, ByVal data As Object) Implements System.Windows.Forms.IDataObject.SetData
            ' Names not listed here leave both fields unchanged.
            Select Case format
                Case DataFormats.StringFormat, DataFormats.Text
                    mText = data
                Case "FastRow", "Bridalio.FastGrid.FastRow"
                    mFastRow = data
            End Select
        End Sub

        Public Sub SetData(ByVal format As String, ByVal data As Object) Implements System.Windows.Forms.IDataObject.SetData
            SetData(format, False, data)
        End Sub

        Public Sub SetData(ByVal format As System.Type, ByVal data As Object) Implements System.Windows.Forms.IDataObject.SetData
            Select Case True
                Case format Is GetType(String)
                    mText = data
                Case format Is GetType(FastRow)
                    mFastRow = data
            End Select
        End Sub

    End Class

    <ComVisible(True)> _
    Public Class ConvertTextDropToRowEventArgs

        Inherits TextEventArgs

        ''' <summary>
        ''' Starts as Nothing and is writable, so whoever receives the event can hand back a row for
        ''' the text.
        ''' </summary>
        Private mRow As Rows.FastRow
        Public Property Row() As Rows.FastRow
            Get
                Return mRow
            End Get
            Set(ByVal value As Rows.FastRow)
                mRow = value
            End Set
        End Property

        Public Sub New(ByVal text As String)
            MyBase.new(text)
        End Sub
    End Class

#Region " Column Events "

    <ComVisible(True)> _
    Public Class FastColumnEventArgs
        Inherits EventArgs

        Private mCol As FastColumn
        Public ReadOnly Property Column() As FastColumn
            Get
                Return Me.mCol
            End Get
        End Property

        Public Sub New(ByVal col As FastColumn)
            Me.mCol = col
        End Sub
    End Class

    <ComVisible(True)> _
    Public Class FastColumnMouseEventArgs
        Inherits FastColumnEventArgs

        ''' <summary>
        ''' Keeps the original mouse arguments, so handlers get button, position and click count
        ''' together with the column.
        ''' </summary>
        Private mMouseEvents As MouseEventArgs
        Public ReadOnly Property MouseInfo() As MouseEventArgs
            Get
                Return mMouseEvents
            End Get
        End Property


        Public Sub New(ByVal col As FastColumn, ByVal mouseEvents As MouseEventArgs)
            MyBase.new(col)
            Me.mMouseEvents = mouseEvents
        End Sub
    End Class
#End Region


    ''' <summary>
    ''' Base for ConvertTextDropToRowEventArgs; the text is fixed at construction and read-only
    ''' afterwards.
    ''' </summary>
    <ComVisible(True)> _
    Public Class TextEventArgs
        Inherits EventArgs

        Private mText As String
        Public ReadOnly Property Text() As String
            Get
                Return Me.mText
            End Get
        End Property

        Public Sub New(ByVal text As String)
            Me.mText = text
        End Sub

    End Class

#Region " Row Events "
    <ComVisible(True)> _
    Public Class FastRowEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As FastRow)
            mRow = row
        End Sub


        Private mRow As Rows.FastRow
        Public ReadOnly Property Row() As FastRow
            Get
                Return mRow
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Derives from EventArgs directly, not from FastRowEventArgs, so it keeps its own row field
    ''' next to the mouse details.
    ''' </summary>
    <ComVisible(True)> _
    Public Class RowMouseEventArgs
        Inherits EventArgs

        Private mRow As Rows.FastRow
        Private mMouseEvents As MouseEventArgs


        Public ReadOnly Property Row() As Rows.FastRow
            Get
                Return Me.mRow
            End Get
        End Property

        Public ReadOnly Property MouseInfo() As MouseEventArgs
            Get
                Return mMouseEvents
            End Get
        End Property

        Public Sub New(ByVal row As Rows.FastRow, ByVal mouseEvents As MouseEventArgs)
            Me.mRow = row
            Me.mMouseEvents = mouseEvents
        End Sub

    End Class

#End Region

End Namespace
