' DFU class requests and status codes (USB DFU 1.1), used by BxDfu.
Namespace Hardware.Nix

    Public Enum DfuRequest As Byte
        DFU_DETACH = 0
        DFU_DNLOAD = 1
        DFU_UPLOAD = 2
        DFU_GETSTATUS = 3
    End Enum

    Public Enum DfuStatus As Byte
        OK = &H0
        errUNKNOWN = &HE
    End Enum

End Namespace
