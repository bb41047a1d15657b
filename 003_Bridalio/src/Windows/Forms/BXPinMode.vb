' Lazily creates one shared cache of the PinMode table from the chip database. It maps IDs to
' names and names to IDs and opaque colours, and keeps the names in Name order for pickers. The
' constructor loads it once, and RebuildDictionary can be called again to reload.
Imports Bridalio.Windows.Forms

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxPinMode

        Private Shared instance As BxPinMode
        ''' <summary>
        ''' Creates the single instance on first use; the private constructor keeps other code from
        ''' making more.
        ''' </summary>
        Public Shared Function GetInstance() As BxPinMode
            If instance Is Nothing Then
                instance = New BxPinMode
            End If
            Return instance
        End Function

        Private myPinModeLookup As New Dictionary(Of Integer, String)
        Private myPinNameLookup As New Dictionary(Of String, Integer)
        Private myPinColorLookup As New Dictionary(Of String, Color)
        Private myNames As New List(Of String)

        Private Sub New()
            RebuildDictionary()
        End Sub

        Public Sub RebuildDictionary()

            ' Cleared first so a reload replaces entries rather than adding to them.
            ' Dictionary.Add throws on a duplicate ID or name.
            myPinModeLookup.Clear()
            myPinNameLookup.Clear()
            myPinColorLookup.Clear()
            myNames.Clear()

            Using reader As IDataReader = Bridalio.Database.SqLiteDb.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb, False).GetDataReader("SELECT PinModeID, Name, Color FROM PinMode ORDER BY Name")
                While reader.Read
                    Dim id As Integer = reader(0)
                    Dim name As String = reader(1)
                    myPinModeLookup.Add(id, name)
                    myPinNameLookup.Add(name, id)
                    ' OR with &HFF000000 forces alpha to 255, so a stored &H00FF00 becomes opaque
                    ' green.
                    myPinColorLookup.Add(name, Color.FromArgb(CInt(reader("Color")) Or &HFF000000))

                    myNames.Add(name)
                End While

            End Using
        End Sub

        Public Function GetAllNames() As String()
            Return Me.myNames.ToArray
        End Function

        Public Function GetName(ByVal id As Integer) As String
            ' Throws KeyNotFoundException for an unknown ID, as do GetID and GetColor for unknown
            ' names.
            Return myPinModeLookup(id)
        End Function

        Public Function GetID(ByVal name As String) As Integer
            Return myPinNameLookup(name)
        End Function

        Public Function GetColor(ByVal name As String) As Color
            Return myPinColorLookup(name)
        End Function


    End Class

End Namespace
