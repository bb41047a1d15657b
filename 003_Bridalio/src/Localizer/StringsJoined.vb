Namespace Localizer
Partial Public Class StringProvider

  Partial Public Class Strings

    ''' <summary>
    ''' Callers reach StringProvider.WithColon through Strings as well.
    ''' </summary>
    Public Shared Function WithColon(ByVal Text As String) As String
      Return StringProvider.WithColon(Text)
    End Function

    Partial Public Class Numbers
      Partial Public Class Checksum
        ''' <summary>
        ''' The checksum menu's title, the string that gd reads.
        ''' </summary>
        Public Shared ReadOnly Property Title() As String
          Get
            Return gd
          End Get
        End Property
      End Class

      Partial Public Class Endian
        ''' <summary>
        ''' The byte order button's text, the string that ge reads.
        ''' </summary>
        Public Shared ReadOnly Property ByteOrder() As String
          Get
            Return ge
          End Get
        End Property
      End Class
    End Class

    Partial Public Class Chip
      Partial Public Class Adapter
        ''' <summary>
        ''' Precedes the adapter a chip needs ("Adapter: ...").
        ''' </summary>
        Public Shared ReadOnly Property gc() As String
          Get
            Return GetStringByID(1946, False)
          End Get
        End Property
      End Class

      Partial Public Class SerialNumbers
        ''' <summary>
        ''' Title of the serial numbers window.
        ''' </summary>
        Public Shared ReadOnly Property gb() As String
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
        Public Shared ReadOnly Property gk() As String
          Get
            Return GetStringByID(1949, False)
          End Get
        End Property
      End Class
    End Class

  End Class

End Class
End Namespace
