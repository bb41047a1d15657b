Namespace Windows.Forms
Partial Class BxSearchDialogTextbox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnTokenMenu = New System.Windows.Forms.Button
        Me.ComboText = New System.Windows.Forms.ComboBox
        Me.PanelTokenButton = New System.Windows.Forms.Panel
        Me.TokenMenuBar = New SOLNOZO.SandBar.MenuBar
        Me.ContextMenuRegular = New SOLNOZO.SandBar.MenuBarItem
        Me.ContextmenuWildcards = New SOLNOZO.SandBar.MenuBarItem
        Me.ContextmenuReplace = New SOLNOZO.SandBar.MenuBarItem
        Me.BxLabelCaption = New BxLabel
        Me.BtnRegExAnySingleCharacter = New BxSandbarMenuButton
        Me.BtnRegExZeroOrMore = New BxSandbarMenuButton
        Me.BtnRegExOneOrMore = New BxSandbarMenuButton
        Me.BxRegexGroup = New BxSandbarMenuButton
        Me.BxRegExBeginnigOfLine = New BxSandbarMenuButton
        Me.BxRegExEndOfLine = New BxSandbarMenuButton
        Me.BxRegExWordBoundery = New BxSandbarMenuButton
        Me.BxRegExWhitespace = New BxSandbarMenuButton
        Me.BxRegExNewline = New BxSandbarMenuButton
        Me.BxRegExAnyInGroup = New BxSandbarMenuButton
        Me.BxRegExAnyNotInGroup = New BxSandbarMenuButton
        Me.BxRegExOr = New BxSandbarMenuButton
        Me.BxRegExEscapeSpecialChar = New BxSandbarMenuButton
        Me.BxWildCardZeroOrMore = New BxSandbarMenuButton
        Me.BxWildCardAnySingleCharacter = New BxSandbarMenuButton
        Me.BxWildCardAnyDigit = New BxSandbarMenuButton
        Me.BxWildCardAnyInSet = New BxSandbarMenuButton
        Me.BxWildCardAnyNotInSet = New BxSandbarMenuButton
        Me.BxReplaceGroup1 = New BxSandbarMenuButton
        Me.BxReplaceGroup2 = New BxSandbarMenuButton
        Me.BxReplaceGroup3 = New BxSandbarMenuButton
        Me.BxReplaceGroup4 = New BxSandbarMenuButton
        Me.BxReplaceGroup5 = New BxSandbarMenuButton
        Me.BxReplaceGroup6 = New BxSandbarMenuButton
        Me.BxReplaceWholeMatch = New BxSandbarMenuButton
        Me.BxReplaceDollar = New BxSandbarMenuButton
        Me.BxSandbarMenuButton5 = New BxSandbarMenuButton
        Me.PanelTokenButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnTokenMenu
        '
        Me.BtnTokenMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnTokenMenu.Enabled = False
        Me.BtnTokenMenu.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtnTokenMenu.Location = New System.Drawing.Point(5, 0)
        Me.BtnTokenMenu.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.BtnTokenMenu.Name = "BtnTokenMenu"
        Me.BtnTokenMenu.Size = New System.Drawing.Size(33, 21)
        Me.BtnTokenMenu.TabIndex = 1
        Me.BtnTokenMenu.Text = "}"
        Me.BtnTokenMenu.UseVisualStyleBackColor = True
        '
        'ComboText
        '
        Me.ComboText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboText.FormattingEnabled = True
        Me.ComboText.Location = New System.Drawing.Point(5, 39)
        Me.ComboText.Margin = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.ComboText.Name = "ComboText"
        Me.ComboText.Size = New System.Drawing.Size(258, 21)
        Me.ComboText.TabIndex = 2
        '
        'PanelTokenButton
        '
        Me.PanelTokenButton.Controls.Add(Me.BtnTokenMenu)
        Me.PanelTokenButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelTokenButton.Location = New System.Drawing.Point(263, 39)
        Me.PanelTokenButton.Name = "PanelTokenButton"
        Me.PanelTokenButton.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.PanelTokenButton.Size = New System.Drawing.Size(38, 21)
        Me.PanelTokenButton.TabIndex = 3
        '
        'TokenMenuBar
        '
        Me.TokenMenuBar.Guid = New System.Guid("e9d29f98-d91a-45a6-b278-d1074d97aed3")
        Me.TokenMenuBar.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.ContextMenuRegular, Me.ContextmenuWildcards, Me.ContextmenuReplace})
        Me.TokenMenuBar.Location = New System.Drawing.Point(5, 5)
        Me.TokenMenuBar.Name = "TokenMenuBar"
        Me.TokenMenuBar.OwnerForm = Nothing
        Me.TokenMenuBar.Size = New System.Drawing.Size(296, 21)
        Me.TokenMenuBar.TabIndex = 4
        Me.TokenMenuBar.Text = "MenuBar1"
        Me.TokenMenuBar.Visible = False
        '
        'ContextMenuRegular
        '
        Me.ContextMenuRegular.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.BtnRegExAnySingleCharacter, Me.BtnRegExZeroOrMore, Me.BtnRegExOneOrMore, Me.BxRegexGroup, Me.BxRegExBeginnigOfLine, Me.BxRegExEndOfLine, Me.BxRegExWordBoundery, Me.BxRegExWhitespace, Me.BxRegExNewline, Me.BxRegExAnyInGroup, Me.BxRegExAnyNotInGroup, Me.BxRegExOr, Me.BxRegExEscapeSpecialChar})
        Me.ContextMenuRegular.Text = "RegEx"
        '
        'ContextmenuWildcards
        '
        Me.ContextmenuWildcards.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.BxWildCardZeroOrMore, Me.BxWildCardAnySingleCharacter, Me.BxWildCardAnyDigit, Me.BxWildCardAnyInSet, Me.BxWildCardAnyNotInSet})
        Me.ContextmenuWildcards.Text = "Wildcards"
        '
        'ContextmenuReplace
        '
        Me.ContextmenuReplace.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.BxReplaceGroup1, Me.BxReplaceGroup2, Me.BxReplaceGroup3, Me.BxReplaceGroup4, Me.BxReplaceGroup5, Me.BxReplaceGroup6, Me.BxReplaceWholeMatch, Me.BxReplaceDollar})
        Me.ContextmenuReplace.Text = "Replace"
        '
        'BxLabelCaption
        '
        Me.BxLabelCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxLabelCaption.Location = New System.Drawing.Point(5, 26)
        Me.BxLabelCaption.Name = "BxLabelCaption"
        Me.BxLabelCaption.Size = New System.Drawing.Size(296, 13)
        Me.BxLabelCaption.TabIndex = 0
        Me.BxLabelCaption.Text = "Search for: "
        Me.BxLabelCaption.TextStringID = 181
        Me.BxLabelCaption.TextWithColon = True
        '
        'BtnRegExAnySingleCharacter
        '
        Me.BtnRegExAnySingleCharacter.ExtraText = "."
        Me.BtnRegExAnySingleCharacter.Text = ". Any single character"
        Me.BtnRegExAnySingleCharacter.TextStringID = 951
        '
        'BtnRegExZeroOrMore
        '
        Me.BtnRegExZeroOrMore.ExtraText = "*"
        Me.BtnRegExZeroOrMore.Text = "* Zero or more"
        Me.BtnRegExZeroOrMore.TextStringID = 1012
        '
        'BtnRegExOneOrMore
        '
        Me.BtnRegExOneOrMore.ExtraText = "+"
        Me.BtnRegExOneOrMore.Text = "+ One or more"
        Me.BtnRegExOneOrMore.TextStringID = 979
        '
        'BxRegexGroup
        '
        Me.BxRegexGroup.ExtraText = "()"
        Me.BxRegexGroup.Text = "() Group (also for replacing)"
        Me.BxRegexGroup.TextStringID = 966
        '
        'BxRegExBeginnigOfLine
        '
        Me.BxRegExBeginnigOfLine.ExtraText = "^"
        Me.BxRegExBeginnigOfLine.Text = "^ Beginning of line"
        Me.BxRegExBeginnigOfLine.TextStringID = 953
        '
        'BxRegExEndOfLine
        '
        Me.BxRegExEndOfLine.ExtraText = "$"
        Me.BxRegExEndOfLine.Text = "$ End of line"
        Me.BxRegExEndOfLine.TextStringID = 961
        '
        'BxRegExWordBoundery
        '
        Me.BxRegExWordBoundery.ExtraText = "\b"
        Me.BxRegExWordBoundery.Text = "\b Word boundary"
        Me.BxRegExWordBoundery.TextStringID = 1011
        '
        'BxRegExWhitespace
        '
        Me.BxRegExWhitespace.ExtraText = "\s"
        Me.BxRegExWhitespace.Text = "\s Whitespace"
        Me.BxRegExWhitespace.TextStringID = 1003
        '
        'BxRegExNewline
        '
        Me.BxRegExNewline.ExtraText = "\n"
        Me.BxRegExNewline.Text = "\n Newline"
        Me.BxRegExNewline.TextStringID = 972
        '
        'BxRegExAnyInGroup
        '
        Me.BxRegExAnyInGroup.ExtraText = "[]"
        Me.BxRegExAnyInGroup.Text = "[] Any one character in the set"
        Me.BxRegExAnyInGroup.TextStringID = 950
        '
        'BxRegExAnyNotInGroup
        '
        Me.BxRegExAnyNotInGroup.ExtraText = "[^]"
        Me.BxRegExAnyNotInGroup.Text = "[^]Any one character not in the set"
        Me.BxRegExAnyNotInGroup.TextStringID = 949
        '
        'BxRegExOr
        '
        Me.BxRegExOr.ExtraText = "|"
        Me.BxRegExOr.Text = "| Or"
        Me.BxRegExOr.TextStringID = 980
        '
        'BxRegExEscapeSpecialChar
        '
        Me.BxRegExEscapeSpecialChar.ExtraText = "\"
        Me.BxRegExEscapeSpecialChar.Text = "\ Escape special character"
        Me.BxRegExEscapeSpecialChar.TextStringID = 963
        '
        'BxWildCardZeroOrMore
        '
        Me.BxWildCardZeroOrMore.ExtraText = "*"
        Me.BxWildCardZeroOrMore.Text = "* Zero or more of any character"
        Me.BxWildCardZeroOrMore.TextStringID = 1009
        '
        'BxWildCardAnySingleCharacter
        '
        Me.BxWildCardAnySingleCharacter.ExtraText = "?"
        Me.BxWildCardAnySingleCharacter.Text = "? Any single character"
        Me.BxWildCardAnySingleCharacter.TextStringID = 1006
        '
        'BxWildCardAnyDigit
        '
        Me.BxWildCardAnyDigit.ExtraText = "#"
        Me.BxWildCardAnyDigit.Text = "# Any single digit"
        Me.BxWildCardAnyDigit.TextStringID = 1007
        '
        'BxWildCardAnyInSet
        '
        Me.BxWildCardAnyInSet.ExtraText = "[]"
        Me.BxWildCardAnyInSet.Text = "[] Any one character in the set"
        Me.BxWildCardAnyInSet.TextStringID = 950
        '
        'BxWildCardAnyNotInSet
        '
        Me.BxWildCardAnyNotInSet.ExtraText = "[!]"
        Me.BxWildCardAnyNotInSet.Text = "[!] Any one character not in set"
        Me.BxWildCardAnyNotInSet.TextStringID = 1005
        '
        'BxReplaceGroup1
        '
        Me.BxReplaceGroup1.ExtraText = "$1"
        Me.BxReplaceGroup1.Text = "Match Group"
        Me.BxReplaceGroup1.TextStringID = 973
        '
        'BxReplaceGroup2
        '
        Me.BxReplaceGroup2.ExtraText = "$2"
        Me.BxReplaceGroup2.Text = "Match Group"
        Me.BxReplaceGroup2.TextStringID = 973
        '
        'BxReplaceGroup3
        '
        Me.BxReplaceGroup3.ExtraText = "$3"
        Me.BxReplaceGroup3.Text = "Match Group"
        Me.BxReplaceGroup3.TextStringID = 973
        '
        'BxReplaceGroup4
        '
        Me.BxReplaceGroup4.ExtraText = "$4"
        Me.BxReplaceGroup4.Text = "Match Group"
        Me.BxReplaceGroup4.TextStringID = 973
        '
        'BxReplaceGroup5
        '
        Me.BxReplaceGroup5.ExtraText = "$5"
        Me.BxReplaceGroup5.Text = "Match Group"
        Me.BxReplaceGroup5.TextStringID = 973
        '
        'BxReplaceGroup6
        '
        Me.BxReplaceGroup6.ExtraText = "$6"
        Me.BxReplaceGroup6.Text = "Match Group"
        Me.BxReplaceGroup6.TextStringID = 973
        '
        'BxReplaceWholeMatch
        '
        Me.BxReplaceWholeMatch.BeginGroup = True
        Me.BxReplaceWholeMatch.ExtraText = "$0"
        Me.BxReplaceWholeMatch.Text = "$0 Whole Match"
        Me.BxReplaceWholeMatch.TextStringID = 1004
        '
        'BxReplaceDollar
        '
        Me.BxReplaceDollar.BeginGroup = True
        Me.BxReplaceDollar.ExtraText = "$$"
        Me.BxReplaceDollar.Text = "$$ Insert dollar character"
        Me.BxReplaceDollar.TextStringID = 959
        '
        'BxSandbarMenuButton5
        '
        Me.BxSandbarMenuButton5.ExtraText = ""
        Me.BxSandbarMenuButton5.Text = ". Any single character"
        Me.BxSandbarMenuButton5.TextStringID = 951
        '
        'BxSearchDialogTextbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboText)
        Me.Controls.Add(Me.PanelTokenButton)
        Me.Controls.Add(Me.BxLabelCaption)
        Me.Controls.Add(Me.TokenMenuBar)
        Me.Name = "BxSearchDialogTextbox"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(306, 65)
        Me.PanelTokenButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxLabelCaption As BxLabel
    Friend WithEvents BtnTokenMenu As System.Windows.Forms.Button
    Friend WithEvents ComboText As System.Windows.Forms.ComboBox
    Friend WithEvents PanelTokenButton As System.Windows.Forms.Panel
    Friend WithEvents TokenMenuBar As SOLNOZO.SandBar.MenuBar
    Friend WithEvents ContextMenuRegular As SOLNOZO.SandBar.MenuBarItem
    Friend WithEvents BtnRegExAnySingleCharacter As BxSandbarMenuButton
    Friend WithEvents BtnRegExZeroOrMore As BxSandbarMenuButton
    Friend WithEvents BtnRegExOneOrMore As BxSandbarMenuButton
    Friend WithEvents BxRegexGroup As BxSandbarMenuButton
    Friend WithEvents BxRegExBeginnigOfLine As BxSandbarMenuButton
    Friend WithEvents BxRegExEndOfLine As BxSandbarMenuButton
    Friend WithEvents BxRegExWordBoundery As BxSandbarMenuButton
    Friend WithEvents BxRegExWhitespace As BxSandbarMenuButton
    Friend WithEvents BxRegExNewline As BxSandbarMenuButton
    Friend WithEvents BxRegExAnyInGroup As BxSandbarMenuButton
    Friend WithEvents BxRegExAnyNotInGroup As BxSandbarMenuButton
    Friend WithEvents BxRegExOr As BxSandbarMenuButton
    Friend WithEvents BxRegExEscapeSpecialChar As BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton5 As BxSandbarMenuButton
    Friend WithEvents ContextmenuWildcards As SOLNOZO.SandBar.MenuBarItem
    Friend WithEvents BxWildCardZeroOrMore As BxSandbarMenuButton
    Friend WithEvents BxWildCardAnySingleCharacter As BxSandbarMenuButton
    Friend WithEvents BxWildCardAnyDigit As BxSandbarMenuButton
    Friend WithEvents BxWildCardAnyInSet As BxSandbarMenuButton
    Friend WithEvents BxWildCardAnyNotInSet As BxSandbarMenuButton
    Friend WithEvents ContextmenuReplace As SOLNOZO.SandBar.MenuBarItem
    Friend WithEvents BxReplaceGroup1 As BxSandbarMenuButton
    Friend WithEvents BxReplaceGroup2 As BxSandbarMenuButton
    Friend WithEvents BxReplaceGroup3 As BxSandbarMenuButton
    Friend WithEvents BxReplaceGroup4 As BxSandbarMenuButton
    Friend WithEvents BxReplaceGroup5 As BxSandbarMenuButton
    Friend WithEvents BxReplaceGroup6 As BxSandbarMenuButton
    Friend WithEvents BxReplaceWholeMatch As BxSandbarMenuButton
    Friend WithEvents BxReplaceDollar As BxSandbarMenuButton

End Class
End Namespace
