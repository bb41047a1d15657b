Namespace Hardware
''' <summary>
''' Plain field holder. Every value is Double and stays 0 until assigned. Verify is the only
''' operation with a separate minimum and maximum VCC, and it has no VHH or VPP field.
''' </summary>
Public Class BxDCSettings
    Public Name As String
    Public VCC_Read As Double   'VCC (VDD) für Read
    Public VCC_ReadOptions As Double
    Public VCC_VerifyMin As Double   'VCC (VDD) für Verify (min)
    Public VCC_VerifyMax As Double   'VCC (VDD) für Verify (max)
    Public VCC_Program As Double   'VCC (VDD) für Program
    Public VCC_Erase As Double   'VCC (VDD) für Erase
    Public VCC_Protect As Double   'VCC (VDD) für Protect
    Public VCC_Unprotect As Double   'VCC (VDD) für Unprotect
    Public VCC_ID As Double   'VCC (VDD) für ID

    Public VCCIO As Double   'VCCIO = K1M = K4

    Public VHH_Read As Double   'VHH für Read
    Public VHH_ReadOptions As Double   'VHH für ReadOptions
    Public VHH_Program As Double   'VHH für Program
    Public VHH_Erase As Double   'VHH für Erase
    Public VHH_Protect As Double   'VHH für Protect
    Public VHH_Unprotect As Double   'VHH für Unprotect
    Public VHH_ID As Double   'VHH für ID

    Public VPP_Read As Double   'VPP (Standard) für Read
    Public VPP_ReadOptions As Double   'VPP (Standard) für ReadOptions
    Public VPP_Program As Double   'VPP (Standard) für Program
    Public VPP_Erase As Double   'VPP (Standard) für Erase
    Public VPP_Protect As Double   'VPP (Standard) für Protect
    Public VPP_Unprotect As Double   'VPP (Standard) für Unprotect
    Public VPP_ID As Double   'VPP (Standard) für ID
End Class
End Namespace
