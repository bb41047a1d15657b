Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
''' <summary>
''' Repräsentiert einen Ausschnitt welcher markiert werden kann. Die Ausschnitte werden
''' zeilenweise markiert.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorSpan

#Region "Member"

    ''' <summary>
    ''' aktueller Ausschnitt.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Span As BxLongSpan

    ''' <summary>
    ''' die Vordergrundfarbe.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Forecolor As Color

    ''' <summary>
    ''' die Hintergrundfarbe.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Backcolor As Color

    ''' <summary>
    ''' When set, the span is drawn with the foreground and background colors blended into each
    ''' other.
    ''' </summary>
    Private m_interpolateColors As Boolean

#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Erstellt eine Instanz vom Ausschnitt des Editors.
    ''' </summary>
    ''' <param name="bounds"></param>
    ''' <param name="forecolor"></param>
    ''' <param name="backcolor"></param>
    ''' <param name="interpolateColors"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal bounds As BxLongSpan, ByVal forecolor As Color, ByVal backcolor As Color, ByVal interpolateColors As Boolean)
        ' All values are set once here. The class has no setters, so a changed span needs a new
        ' instance.
        Me.m_Span = bounds
        m_Forecolor = forecolor
        m_Backcolor = backcolor
        m_interpolateColors = interpolateColors
    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' fragt ab, ob zwischen den Farben ineinander übergeblendet wird.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property InterpolateColors() As Boolean
        Get
            Return m_interpolateColors
        End Get
    End Property

    ''' <summary>
    ''' Ruft den aktuellen Bereich ab.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Span() As BxLongSpan
        Get
            Return Me.m_Span
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Vordergrundfarbe ab.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Forecolor() As Color
        Get
            Return m_Forecolor
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Hintergrundfarbe ab.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Backcolor() As Color
        Get
            Return m_Backcolor
        End Get
    End Property

#End Region

End Class

End Namespace
