Namespace [Shared].BxTypes
    ''' <summary>
    ''' Implicit values 0 to 2 in declaration order; ProgExpress is the default.
    ''' </summary>
    Public Enum BxSoftwareProduct
        ProgExpress
        ProgStudio
        ProgTuner
    End Enum
End Namespace
