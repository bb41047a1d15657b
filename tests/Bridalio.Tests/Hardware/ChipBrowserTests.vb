Imports System.Windows.Forms
Imports Bridalio.Hardware

Namespace Hardware
    ''' <summary>
    ''' Tests in one xUnit collection run one after another, not in parallel, which these tests need
    ''' since they share the simulated programmer.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class ChipBrowserTests

        Public Sub New()
            ' The constructor runs before each test, so each one loads the chip databases.
            App.AppTestEnvironment.UseBuiltDatabases()
        End Sub

        Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As String()
            ' Texts are trimmed, so comparisons ignore spaces around node names.
            Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text.Trim()).ToArray()
        End Function

        ''' <summary>
        ''' The tree is shown in a form before it is used; configure runs before the filter is set
        ''' and the tree built, so its settings shape the first view.
        ''' </summary>
        Private Shared Function ShowTree(ByVal filter As String, ByVal configure As Action(Of ChipTreeView)) As ChipTreeView
            Dim form As New Form()
            Dim tree As New ChipTreeView() With {.Dock = DockStyle.Fill}
            form.Controls.Add(tree)
            form.Show()
            If configure IsNot Nothing Then configure(tree)
            tree.FilterCombobox.ComboBox.Text = filter
            tree.FilterButton.Checked = True
            tree.UpdateView()
            Return tree
        End Function

        <Fact>
        Public Sub FilterTextShowsTheMatchingChipWithItsVariants()
            ' The filter with a space, "29F 010", still finds AM29F010.
            Dim tree As ChipTreeView = ShowTree("29F 010", Nothing)
            Try
                Assert.Equal({"Flash"}, Texts(tree.TV_Chips.Nodes))
                Dim manufacturer As TreeNode = tree.TV_Chips.Nodes(0).Nodes(0)
                Assert.Equal({"AMD"}, Texts(tree.TV_Chips.Nodes(0).Nodes))
                Assert.Equal({"AM29F010"}, Texts(manufacturer.Nodes))
                Dim chip As TreeNode = manufacturer.Nodes(0)
                ' A chip's variants appear only after its node is expanded.
                chip.Expand()
                Assert.Equal({"DIP 32", "PLCC 32"}, Texts(chip.Nodes))

                tree.TV_Chips.SelectedNode = chip.Nodes(0)
                ' The DIP 32 variant has variant ID 2, and its chip has ID 2.
                Assert.Equal(2, tree.GetSelectedChipVariantID())
                Assert.Equal(2, tree.GetSelectedChipID())
                ' The selected name joins manufacturer and chip name.
                Assert.Equal("AMD AM29F010", tree.GetSelectedNameString(True).Trim())
            Finally
                CloseWindowOf(tree)
            End Try
        End Sub

        <Fact>
        Public Sub ChipsAtTheRootLevelAreTheSelectedChip()
            Dim tree As ChipTreeView = ShowTree("29F 010", Sub(t)
                                                              ' Clicking the technology and manufacturer buttons
                                                              ' removes those levels, so chips sit at the root.
                                                              t.TechnologyButton.PerformClick()
                                                              t.ManufacturerButton.PerformClick()
                                                          End Sub)
            Try
                Assert.Equal({"AM29F010"}, Texts(tree.TV_Chips.Nodes))
                tree.TV_Chips.SelectedNode = tree.TV_Chips.Nodes(0)
                Assert.Equal(2, tree.GetSelectedChipID())
            Finally
                CloseWindowOf(tree)
            End Try
        End Sub

        <Fact>
        Public Sub ProgrammerFilterHidesVariantsItDoesNotSupport()
            ' The BX40 (programmer 3, hardware 02.06) does not support the PLCC variant; the BX48 does.
            Dim tree As ChipTreeView = ShowTree("29F010", Sub(t)
                                                             t.ShowChipsForProgrammerID = 3
                                                             t.ShowChipsForProgrammerHardwareVersion = "02.06"
                                                         End Sub)
            Try
                Dim chip As TreeNode = tree.TV_Chips.Nodes(0).Nodes(0).Nodes(0)
                chip.Expand()
                Assert.Equal({"DIP 32"}, Texts(chip.Nodes))

                ' No UpdateView follows; the node is fetched again and must now show the PLCC
                ' variant too.
                tree.ShowChipsForProgrammerID = 4
                chip = tree.TV_Chips.Nodes(0).Nodes(0).Nodes(0)
                chip.Expand()
                Assert.Equal({"DIP 32", "PLCC 32"}, Texts(chip.Nodes))
            Finally
                CloseWindowOf(tree)
            End Try
        End Sub

        <Fact>
        Public Sub InternChipsAndUnmatchedFiltersShowNothing()
            ' Chips of the manufacturer 'Intern' appear only in the production product.
            Dim tree As ChipTreeView = ShowTree("Autodetect", Nothing)
            Try
                Assert.Empty(tree.TV_Chips.Nodes)
                tree.FilterCombobox.ComboBox.Text = "no such chip"
                ' A filter matching nothing leaves the tree empty.
                tree.UpdateView()
                Assert.Empty(tree.TV_Chips.Nodes)
            Finally
                CloseWindowOf(tree)
            End Try
        End Sub

    End Class
End Namespace
