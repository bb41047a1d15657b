' Holds one expected signature value at a chip address and compares read data against it,
' optionally only on masked bits. The constructor turns the mask text into an integer compare mask
' once, and CheckIfEqualWhenMasked uses that mask for every comparison.
Namespace Hardware

    Public Class BxChipSignature

        Private mAddress As Integer
        Private mData As Integer
        Private mMask As String
        Private mCompareMask As Integer

        Public Sub New(ByVal Address As Integer, ByVal Data As Integer, ByVal Mask As String)
            mAddress = Address
            mData = Data
            mMask = Mask

            ' The mask text is a |-separated list of colon fields. Only items whose third field
            ' contains CHECK, in any case, add the bitmask taken from their first field. These
            ' values are added together arithmetically.
            mCompareMask = 0
            If Mask <> "" Then
                Dim DataFieldItems() As String = mMask.Split(New Char() {"|"c})
                For Each Item As String In DataFieldItems
                    Dim Fields() As String = Item.Split(New Char() {":"c})
                    If Fields.Length >= 3 AndAlso Fields(2).ToUpper.Contains("CHECK") Then
                        mCompareMask += [Shared].Number.GetBitMaskValue(Fields(0).Replace("bitmask", ""))
                    End If
                Next
            End If
        End Sub

        Public Property Address() As Integer
            Get
                Return mAddress
            End Get
            Set(ByVal value As Integer)
                mAddress = value
            End Set
        End Property

        Public Property Data() As Integer
            Get
                Return mData
            End Get
            Set(ByVal value As Integer)
                mData = value
            End Set
        End Property

        Public ReadOnly Property Mask() As String
            Get
                Return mMask
            End Get
        End Property

        Public Function CheckIfEqualWhenMasked(ByVal ReadData As Integer) As Boolean
            ' A zero compare mask, from empty mask text or from no CHECK items, means all bits
            ' must match.
            If mCompareMask = 0 Then
                Return ReadData = mData
            Else
                Return ((ReadData And Me.mCompareMask) = (Me.mData And mCompareMask))
            End If
        End Function

    End Class

End Namespace
