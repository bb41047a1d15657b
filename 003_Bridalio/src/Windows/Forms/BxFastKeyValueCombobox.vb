' Combo box whose items pair a display key with a payload value, so callers can add pairs and get
' or set the selection by value rather than by index.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class BxFastKeyValueCombobox(Of K, V)
        Inherits BxFastCombobox(Of BxFastKeyValueCombobox(Of K, V).BxFastKeyValueComboboxEntry(Of K, V))

        Public Class BxFastKeyValueComboboxEntry(Of T1, T2)
            Private myKey As T1
            Private myValue As T2

            Public ReadOnly Property Key() As T1
                Get
                    Return Me.myKey
                End Get
            End Property

            Public ReadOnly Property Value() As T2
                Get
                    Return Me.myValue
                End Get
            End Property

            Public Sub New(ByVal key As T1, ByVal value As T2)
                Me.myKey = key
                Me.myValue = value
            End Sub

            ''' <summary>
            ''' The key's text is what the list shows, so a key of Nothing would throw here.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return Me.myKey.ToString()
            End Function
        End Class

        Public Sub Add(ByVal key As K, ByVal value As V)
            Me.Items.Add(New BxFastKeyValueCombobox(Of K, V).BxFastKeyValueComboboxEntry(Of K, V)(key, value))
        End Sub

        ''' <summary>
        ''' Returns Nothing, the default of V, when no item is selected.
        ''' </summary>
        Public Property SelectedValueEntry() As V
            Get
                If Me.SelectedIndex >= 0 Then
                    Return Me.SelectedValue.Value
                End If
                Return Nothing
            End Get
            Set(ByVal value As V)
                ' Linear search in which the first item whose value equals the given one is
                ' selected; if none matches, the selection stays unchanged.
                For i As Integer = 0 To Me.Items.Count - 1
                    If Me.Items.Item(i).Value.Equals(value) = True Then
                        Me.SelectedIndex = i
                        Return
                    End If
                Next
            End Set
        End Property
    End Class
End Namespace
