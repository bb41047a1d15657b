' Holds a list of UI elements that share one host and reports changes to its membership. The
' overridden Collection(Of T) hooks send every insert, replace, remove and clear through
' UIElementAdded or UIElementRemoved. Those methods attach or detach the host on elements that
' implement IBXUIControl, then raise ItemAdded or ItemRemoved. Changing Host on the collection
' pushes the new host to each contained control before HostChanged fires. The Add factory methods
' build a concrete element, append it through Add and therefore InsertItem, and return it so the
' caller can keep configuring it.
Option Strict On
Option Explicit On
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Public Class BxUIElementCollection
        Inherits System.Collections.ObjectModel.Collection(Of IBxUIELement)
        Implements IBXUIControl

        Public Event HostChanged As EventHandler
        Private myHost As IBxUIHost
        Public Property Host() As IBxUIHost Implements IBXUIControl.Host
            Get
                Return Me.myHost
            End Get
            Set(ByVal value As IBxUIHost)
                ' This is a reference comparison, so assigning the same host does nothing and
                ' raises no event. Elements that are not IBXUIControl are skipped.
                If value IsNot myHost Then
                    myHost = value
                    For Each element In Me
                        Dim ctrl = TryCast(element, IBXUIControl)
                        If ctrl IsNot Nothing Then
                            ctrl.Host = value
                        End If
                    Next
                    RaiseEvent HostChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property
        Public Event ItemAdded As EventHandler(Of BxUICollectionEventArgs)
        Public Event ItemRemoved As EventHandler(Of BxUICollectionEventArgs)
        ''' <summary>
        ''' Forwards to each element in list order, so an element added later paints after the ones
        ''' before it.
        ''' </summary>
        Public Sub Paint(ByVal pEvent As PaintEventArgs)
            For Each element In Me
                element.Paint(pEvent)
            Next
        End Sub
        ''' <summary>
        ''' The list is still empty here, so the setter only stores the host. No handler can be
        ''' subscribed yet to see HostChanged.
        ''' </summary>
        Public Sub New(ByVal host As IBxUIHost)
            Me.Host = host
        End Sub
        ''' <summary>
        ''' The element is captured before the base removal so it can still be detached afterwards.
        ''' When ItemRemoved fires, the list no longer contains it.
        ''' </summary>
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim e = Me(index)
            MyBase.RemoveItem(index)
            Me.UIElementRemoved(e)
        End Sub

        ''' <summary>
        ''' Notifications run before the base clear, so ItemRemoved handlers still see the full list
        ''' while each control's host is set to Nothing.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            For Each e In Me
                Me.UIElementRemoved(e)
            Next
            MyBase.ClearItems()

        End Sub

        ''' <summary>
        ''' Notification follows the base insert, so ItemAdded handlers find the item already in the
        ''' list. The item takes this collection's current host.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Bridalio.Windows.Forms.IBxUIELement)
            Dim i = item
            MyBase.InsertItem(index, item)
            Me.UIElementAdded(i)

        End Sub

        ''' <summary>
        ''' A replacement is reported as removal of the old element followed by addition of the new
        ''' one. Setting the same instance again clears its host, then restores it.
        ''' </summary>
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Bridalio.Windows.Forms.IBxUIELement)
            Dim oldElement = Me(index)
            MyBase.SetItem(index, item)
            Me.UIElementRemoved(oldElement)
            Me.UIElementAdded(item)
        End Sub

        ''' <summary>
        ''' Subclasses overriding this or UIElementAdded must call the base to keep host handling
        ''' and the events.
        ''' </summary>
        Protected Overridable Sub UIElementRemoved(ByVal aElement As IBxUIELement)

            Dim c = TryCast(aElement, IBXUIControl)
            If c IsNot Nothing Then
                c.Host = Nothing
            End If
            RaiseEvent ItemRemoved(Me, New BxUICollectionEventArgs(aElement))
        End Sub
        Protected Overridable Sub UIElementAdded(ByVal aElement As IBxUIELement)
            Dim c = TryCast(aElement, IBXUIControl)
            If c IsNot Nothing Then
                c.Host = Me.Host
            End If
            RaiseEvent ItemAdded(Me, New BxUICollectionEventArgs(aElement))
        End Sub
        Public Function AddRect(ByVal bounds As Rectangle) As BxUIRect
            Dim e As New BxUIRect(bounds)
            Me.Add(e)
            Return e
        End Function
        Public Function AddRect(ByVal aLocation As Point, ByVal aSize As Size) As BxUIRect
            Return Me.AddRect(New Rectangle(aLocation, aSize))
        End Function
        Public Function AddRect(ByVal x As Integer, y As Integer, width As Integer, height As Integer) As BxUIRect
            Return Me.AddRect(New Rectangle(x, y, width, height))
        End Function

        ''' <summary>
        ''' Unlike AddRect, the new element receives the collection's current Host through its
        ''' constructor.
        ''' </summary>
        Public Function AddRectCtrl(ByVal bounds As Rectangle) As BXUIRectCtrl
            Dim e As New BXUIRectCtrl(Me.Host, bounds)
            Me.Add(e)
            Return e
        End Function
        Public Function AddText(ByVal aLayoutRect As Rectangle, ByVal text As String) As BxUIText
            Return Me.AddText(aLayoutRect, text, ContentAlignment.TopLeft)
        End Function
        Public Function AddText(ByVal aLayoutRect As Rectangle, ByVal text As String, ByVal alignment As ContentAlignment) As BxUIText
            Dim e As New BxUIText(text, aLayoutRect)
            e.Alignment = alignment
            Me.Add(e)
            Return e
        End Function

        ''' <summary>
        ''' Uses this collection's Host. The four-argument overload passes a caller-chosen host to
        ''' the constructor. If the element implements IBXUIControl, UIElementAdded then sets it to
        ''' this collection's Host.
        ''' </summary>
        Public Function AddTextCtrl(ByVal aLayoutRect As Rectangle, ByVal aText As String) As BxUITextCtrl
            Return Me.AddTextCtrl(Me.Host, aLayoutRect, aText, ContentAlignment.TopLeft)
        End Function

        Public Function AddTextCtrl(ByVal aHost As IBxUIHost, ByVal aLayoutRect As Rectangle, ByVal aText As String, ByVal alignment As ContentAlignment) As BxUITextCtrl
            Dim e As New BxUITextCtrl(aHost, aLayoutRect, aText)
            e.Alignment = alignment
            Me.Add(e)
            Return e
        End Function

        Public Function AddTextEditCtrl(ByVal layoutRect As Rectangle, ByVal text As String) As BxUITextEditCtrl
            Return Me.AddTextEditCtrl(layoutRect, text, ContentAlignment.TopLeft)
        End Function

        Public Function AddTextEditCtrl(ByVal layoutRect As Rectangle, ByVal text As String, ByVal alignment As ContentAlignment) As BxUITextEditCtrl
            Dim e As New BxUITextEditCtrl(Me.Host, layoutRect, text)
            e.Alignment = alignment
            Me.Add(e)
            Return e
        End Function

        Public Function AddLinkCtrl(ByVal layoutRect As Rectangle, ByVal text As String) As BxUILinkCtrl
            Dim e As New BxUILinkCtrl(Me.Host, layoutRect, text)
            Me.Add(e)
            Return e
        End Function

        Public Function AddComboboxCtrl(ByVal layoutRect As Rectangle, ByVal text As String) As BxUITextComboboxEditCtrl
            Return Me.AddComboboxCtrl(layoutRect, text, ContentAlignment.TopLeft)
        End Function

        Public Function AddComboboxCtrl(ByVal layoutRect As Rectangle, ByVal text As String, ByVal alignment As ContentAlignment) As BxUITextComboboxEditCtrl
            Dim e As New BxUITextComboboxEditCtrl(Me.Host, layoutRect, text)
            e.Alignment = alignment
            Me.Add(e)
            Return e
        End Function

        Public Function AddCircle(ByVal origin As Point, ByVal radius As Integer) As BxUICircle
            Dim e As New BxUICircle(origin, radius)
            Me.Add(e)
            Return e
        End Function

        Public Function AddArc(ByVal aRect As Rectangle, ByVal aStartAngle As Single, ByVal aSwep As Single) As BXUIArc
            Dim e As New BXUIArc(aRect, aStartAngle, aSwep)
            Me.Add(e)
            Return e
        End Function

        Public Function AddArc(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal aStartAngle As Single, ByVal aSwep As Single) As BXUIArc
            Return AddArc(New Rectangle(x, y, width, height), aStartAngle, aSwep)
        End Function
        ''' <summary>
        ''' The host comes from the caller rather than from this collection, and -1 is passed
        ''' through as the last constructor argument.
        ''' </summary>
        Public Function AddDipChip(ByVal aHost As IBxUIHost, ByVal x As Integer, ByVal y As Integer, ByVal aPinCount As Integer) As BxDIPChip
            Dim e As New BxDIPChip(aHost, New Point(x, y), aPinCount, -1)
            Me.Add(e)
            Return e
        End Function

    End Class

    ''' <summary>
    ''' Carries the single element that ItemAdded or ItemRemoved refers to.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Public Class BxUICollectionEventArgs
        Inherits EventArgs

        Private myElement As IBxUIELement
        Public ReadOnly Property Element() As IBxUIELement
            Get
                Return myElement
            End Get
        End Property

        Public Sub New(ByVal theElement As IBxUIELement)
            myElement = theElement
        End Sub
    End Class

End Namespace
