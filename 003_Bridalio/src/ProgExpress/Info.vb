' Shows a black-framed information popup that hides itself when either text label or the link is
' clicked, or when its close timer ticks. The InfoType setter decides whether the second label and
' the link are visible. The close timer is turned off while the mouse is over the popup and turned
' on when it leaves, so the popup closes by itself only after the pointer has left.
Imports Bridalio
Namespace Global.ProgExpress
Public Class Info
    ''' <summary>
    ''' Defaults to InfoAdapter, but only the InfoType setter changes the labels' visibility, so
    ''' writing this field directly leaves them as they are.
    ''' </summary>
    Friend mInfoType As InfoTypeEnum = InfoTypeEnum.InfoAdapter

    Enum InfoTypeEnum As Integer
        InfoAdapter = 0
        InfoSpecial = 1
    End Enum

    Public Property InfoType() As InfoTypeEnum
        Get
            Return mInfoType
        End Get
        Set(ByVal Value As InfoTypeEnum)
            mInfoType = Value
            ' A value other than the two enum members stores the value but leaves both controls'
            ' visibility unchanged.
            Select Case mInfoType
                Case InfoTypeEnum.InfoAdapter
                    lblInfoText2.Visible = True
                    llblLink.Visible = True
                Case InfoTypeEnum.InfoSpecial
                    lblInfoText2.Visible = False
                    llblLink.Visible = False
            End Select
        End Set
    End Property

    Private Sub llblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblLink.LinkClicked
        Dim T_Target As String
        ' A UI culture name containing "de", such as "de-DE", picks the first page, and any other
        ' culture picks the second.
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString.Contains("de") Then
            T_Target = "http://www.example-shop.example/versand/adapter/index.html"
        Else
            T_Target = "http://www.example-shop.example/shop/adapter/index.html"
        End If

        System.Diagnostics.Process.Start(T_Target)

        llblLink.Links(0).Visited = True

        Me.Visible = False
    End Sub

    Private Sub Info_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter
        Timer_Close.Enabled = False
    End Sub

    Private Sub Info_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
        Timer_Close.Enabled = True
    End Sub

    Private Sub Info_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Width - 1 and Height - 1 are the last pixel column and row, so a popup 200 pixels wide
        ' gets a frame from x = 0 to x = 199.
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.Width - 1, 0)
        e.Graphics.DrawLine(Pens.Black, 0, 0, 0, Me.Height - 1)
        e.Graphics.DrawLine(Pens.Black, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawLine(Pens.Black, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1)
    End Sub

    Private Sub Timer_Close_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Close.Tick
        Me.Visible = False
        ' Turning the timer off stops further ticks while the popup is hidden, and MouseLeave
        ' turns it back on.
        Timer_Close.Enabled = False
    End Sub

    Private Sub lblInfoText1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfoText1.Click
        Me.Visible = False
    End Sub

    Private Sub lblInfoText2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfoText2.Click
        Me.Visible = False
    End Sub

    Private Sub Info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
    End Sub
End Class
End Namespace
