' Stand-in for the programmer device (part of the MonoLibUsb stand-in): the chip-level bulk commands of
' the simulated programmer. SimulatedProgrammer.vb hands every bulk command it does not know to ChipCommand.
Namespace MonoLibUsb

    Partial Public Class SimulatedProgrammer

        ''' <summary>
        ''' Takes a bulk write that is no identity or bootloader command: endpoint and the bytes written.
        ''' Replies go out through Answer(inEndpoint, bytes). False makes the write fail (stall).
        ''' No chip-level command is simulated yet, so every such write fails.
        ''' </summary>
        Private Function ChipCommand(ByVal endpoint As Byte, ByVal data As Byte()) As Boolean
            Return False
        End Function

    End Class

End Namespace
