Namespace Localizer
Partial Public Class StringProvider

  Partial Public Class Strings

    ''' <summary>
    ''' Callers reach StringProvider.WithColon through Strings as well.
    ''' </summary>
    Public Shared Function WithColon(ByVal Text As String) As String
      Return StringProvider.WithColon(Text)
    End Function

    Partial Public Class Chip
      Partial Public Class Adapter
        ''' <summary>
        ''' Precedes the adapter a chip needs ("Adapter: ...").
        ''' </summary>
        Public Shared ReadOnly Property AdapterLabel() As String
          Get
            Return GetStringByID(1946, False)
          End Get
        End Property
      End Class

      Partial Public Class SerialNumbers
        ''' <summary>
        ''' Title of the serial numbers window.
        ''' </summary>
        Public Shared ReadOnly Property SerialNumbersWindowHeader() As String
          Get
            Return GetStringByID(1947, False)
          End Get
        End Property
      End Class
    End Class

    Partial Public Class Security
      Partial Public Class OperatorMode
        ''' <summary>
        ''' Tooltip of the operator lock button.
        ''' </summary>
        Public Shared ReadOnly Property OperatorLockToolTip() As String
          Get
            Return GetStringByID(1948, False)
          End Get
        End Property
      End Class
    End Class

    Partial Public Class Dialogs
      Partial Public Class Activation
        ''' <summary>
        ''' Header of the licence list's activation state column.
        ''' </summary>
        Public Shared ReadOnly Property ActivationStateColumnHeader() As String
          Get
            Return GetStringByID(1949, False)
          End Get
        End Property
      End Class
    End Class

  End Class

End Class
End Namespace
