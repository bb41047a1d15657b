' Holds plain layout records: a per-control record of computed bounds and visibility, and a base
' layout record with a subclass that adds a dock position and a visible state as integers. None of
' the classes has logic; each property reads or writes its backing field directly, so any checking
' or meaning of the values rests with the callers that fill them.
Imports Bridalio
Namespace Global.SOLNOZO.SandDock

#Region " Internal classes "

    ''' <summary>
    ''' Stores calculated sizing information for docked controls.
    ''' </summary>
    Friend Class SizingInfo
        Public IsCalculated As Boolean
        ''' <summary>
        ''' Starts as an empty rectangle at the origin until bounds are assigned; IsCalculated
        ''' starts as False while IsVisible starts as True.
        ''' </summary>
        Public Bounds As New Rectangle(0, 0, 0, 0)
        Public IsVisible As Boolean = True
    End Class

    ''' <summary>
    ''' Stores sizing information.
    ''' </summary>
    Friend Class ControlLayoutInfo
        Private m_guid As System.Guid
        Private m_controlOrder As Integer
        ''' <summary>
        ''' Declared with upper bound 0, so a new record starts with a one-element path holding 0
        ''' rather than Nothing.
        ''' </summary>
        Private m_treePath(0) As Integer
        ''' <summary>
        ''' A default auto-hide size of 250 by 400 applies until the setter replaces it.
        ''' </summary>
        Private m_autoHideSize As SizeF = New SizeF(250, 400)

        Friend Sub New()
        End Sub

#Region " Properties "

        Public Property treePath() As Integer()
            Get
                Return m_treePath
            End Get
            Set(ByVal Value As Integer())
                ' Keeps the caller's array reference itself, so later changes to that array show
                ' through this property.
                m_treePath = Value
            End Set
        End Property
        Public Property autoHideSize() As SizeF
            Get
                Return m_autoHideSize
            End Get
            Set(ByVal Value As SizeF)
                m_autoHideSize = Value
            End Set
        End Property
        Public Property persistString() As Guid
            Get
                Return m_guid
            End Get
            Set(ByVal Value As Guid)
                m_guid = Value
            End Set
        End Property
        Public Property controlOrder() As Integer
            Get
                Return m_controlOrder
            End Get
            Set(ByVal Value As Integer)
                m_controlOrder = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Stores sizing information.
    ''' </summary>
    Friend Class ManagedWinControlLayoutInfo
        Inherits ControlLayoutInfo

#Region " Fields "

        ''' <summary>
        ''' Both are plain integers with no range check and start at 0.
        ''' </summary>
        Private m_dockPosition As Integer
        Private m_visibleState As Integer

#End Region

        Public Sub New()
        End Sub

#Region " Properties "

        Public Property visibleState() As Integer
            Get
                Return m_visibleState
            End Get
            Set(ByVal Value As Integer)
                m_visibleState = Value
            End Set
        End Property
        Public Property dockPosition() As Integer
            Get
                Return m_dockPosition
            End Get
            Set(ByVal Value As Integer)
                m_dockPosition = Value
            End Set
        End Property

#End Region

    End Class

#End Region

End Namespace
