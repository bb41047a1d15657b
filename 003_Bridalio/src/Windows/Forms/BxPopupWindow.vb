Imports System.Runtime.InteropServices

Namespace Windows.Forms


    ''' <summary>
    ''' BxPopupWindow represents the base class to be used as a popup window inside the BxHost.
    ''' The popup window is shownd as a ToolStripDropDown object, so that it can not be moved
    ''' out of the client area of the host.
    ''' </summary>
    <ComVisible(True)> _
    Public Class BxPopupWindow : Inherits System.Windows.Forms.UserControl

        ' Transfer ownership to user. Followed by the close event calling user.
        Public Event PopupClosed As EventHandler

        ' Called after the popup has been shown to the user
        Public Event PopupOpened As EventHandler


        ' ========================================================================================
        ' Constructor
        ' ========================================================================================

#Region "Constructor"

        Public Sub New()
            MyBase.New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

#End Region

        ' ========================================================================================
        ' Popup Opening methods
        ' ========================================================================================

#Region "Popup Opening Methods"

        ' If the popup is opened, this object stores the popup reference.
        ' If it is not opened, the variable will be set to Nothing.
        Private WithEvents myPopup As ToolStripDropDown

        ' Indicator if this popup window is collapcsed / opened
        Private myIsOpened As Boolean
        Public ReadOnly Property IsPopuped() As Boolean
            Get
                Return Me.myIsOpened
            End Get
        End Property

        ' Clicks the popup open
        Public Sub ShowPopup(ByVal refControl As Control, ByVal position As Point)
            ' A new drop-down is created on every call; the previous one is released first.
            ' Its items are cleared beforehand so that disposing it does not dispose this control.
            If myPopup IsNot Nothing Then
                myPopup.Items.Clear()
                myPopup.Dispose()
            End If
            myPopup = New ToolStripDropDown
            myPopup.Margin = Padding.Empty
            myPopup.Padding = Padding.Empty

            ' raise event
            OnPopup()

            Dim ctrlHost As ToolStripControlHost = New ToolStripControlHost(Me)
            ' Zero margin and padding make the drop-down wrap this control exactly.
            ctrlHost.Margin = Padding.Empty
            ctrlHost.Padding = Padding.Empty

            myPopup.Items.Add(ctrlHost)

            ' Set before Show so that code running during the show already sees IsPopuped as True.
            myIsOpened = True
            myPopup.Show(refControl, position)
            ' Raised only after Show has returned.
            RaiseEvent PopupOpened(Me, EventArgs.Empty)
        End Sub

        ' close the popup
        Public Sub ClosePopup()
            ' Does nothing if the popup was never shown. The Closing handler clears the opened
            ' state.
            If Me.myPopup IsNot Nothing Then
                myPopup.Close()
            End If
        End Sub


        ' === Events ==========================================================

        ' Will be called if the popup will be opened.
        ' This event is recommended for initializations
        Protected Overridable Sub OnPopup()

        End Sub

        ' Will be called, again for initializations
        Protected Overridable Sub OnPopupClosed()

        End Sub

        ' === Events ==========================================================

        Private Sub myPopup_Closing(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs) Handles myPopup.Closing
            ' Runs for every close reason, whether a click outside or ClosePopup. The flag is
            ' cleared first, then OnPopupClosed runs, then PopupClosed is raised.
            myIsOpened = False

            ' Raise user release method
            OnPopupClosed()
            RaiseEvent PopupClosed(Me, EventArgs.Empty)
        End Sub

#End Region


    End Class

End Namespace
