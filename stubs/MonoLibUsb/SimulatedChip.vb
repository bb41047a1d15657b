' Stand-in for the chip in the socket of the simulated programmer (part of the MonoLibUsb stand-in): its
' pins, memory, signature and sector protection. The environment variable BX_SIM_CHIP names the chip that
' sits in the socket ("29F010", "24C16" or "none"; default 29F010) and BX_SIM_CHIP_IMAGE names an optional
' file whose bytes fill its memory; an erased chip reads &HFF.
Namespace MonoLibUsb

    Public Class SimulatedChip

        Public ReadOnly Property Name As String
        Public ReadOnly Property PinCount As Integer
        ''' <summary>Bytes at the signature addresses 0, 1, ... in autoselect mode; empty without one.</summary>
        Public ReadOnly Property Signature As Byte()
        ''' <summary>Flash: takes JEDEC command sequences, and programming only clears bits.</summary>
        Public ReadOnly Property IsJedecFlash As Boolean
        Public ReadOnly Property SectorSize As Integer
        Public ReadOnly Property Memory As Byte()
        Public ReadOnly Property SectorProtected As Boolean()

        Public Sub New(ByVal name As String, ByVal pinCount As Integer, ByVal size As Integer, ByVal signature As Byte(), ByVal isJedecFlash As Boolean, ByVal sectorSize As Integer)
            Me.Name = name
            Me.PinCount = pinCount
            Me.Signature = signature
            Me.IsJedecFlash = isJedecFlash
            Me.SectorSize = Math.Max(1, sectorSize)
            Memory = New Byte(size - 1) {}
            For i As Integer = 0 To size - 1
                Memory(i) = &HFF
            Next
            SectorProtected = New Boolean(Math.Max(1, size \ Me.SectorSize) - 1) {}
        End Sub

        ''' <summary>The chips this stand-in knows, by name; Nothing for an empty socket or an unknown name.</summary>
        Public Shared Function Create(ByVal name As String) As SimulatedChip
            Select Case If(name, "").Trim().ToUpperInvariant()
                Case "29F010", "AM29F010" : Return New SimulatedChip("29F010", 32, &H20000, New Byte() {&H1, &H20}, True, &H4000)
                Case "24C16", "AT24C16" : Return New SimulatedChip("24C16", 8, &H800, New Byte() {}, False, &H800)
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>The chip the environment chooses, with its memory loaded from the image file if one is named.</summary>
        Public Shared Function FromEnvironment() As SimulatedChip
            Dim chip As SimulatedChip = Create(If(Environment.GetEnvironmentVariable("BX_SIM_CHIP"), "29F010"))
            Dim image As String = Environment.GetEnvironmentVariable("BX_SIM_CHIP_IMAGE")
            If chip IsNot Nothing AndAlso Not String.IsNullOrEmpty(image) AndAlso IO.File.Exists(image) Then
                Dim data As Byte() = IO.File.ReadAllBytes(image)
                Array.Copy(data, chip.Memory, Math.Min(data.Length, chip.Memory.Length))
            End If
            Return chip
        End Function

        ''' <summary>Socket pin (1 to 48) of chip pin n: the chip sits in the middle of the 48-pin socket.</summary>
        Public Function SocketPin(ByVal chipPin As Integer) As Integer
            Return chipPin + (48 - PinCount) \ 2
        End Function

        Public Function IsSectorProtected(ByVal address As Long) As Boolean
            Return SectorProtected(CInt(Math.Min(address \ SectorSize, SectorProtected.Length - 1)))
        End Function

    End Class

End Namespace
