Imports Bridalio.Hardware.LastUsed

Namespace Hardware
    Public Class LastUsedTests

        <Fact>
        Public Sub ReusedEntriesMoveToTheFrontAndTheListKeepsItsLimit()
            Dim projects As LastUsedProjects = LastUsedProjects.GetInstance()
            ' The list is a singleton shared by the process, so the test starts by emptying it.
            projects.ClearList(Nothing, EventArgs.Empty)
            For i As Integer = 1 To 12
                projects.SetIntoLastUsed("p" & i)
            Next
            projects.SetIntoLastUsed("p5")
            ' An empty entry is ignored and leaves the list as it was.
            projects.SetIntoLastUsed("")
            ' Twelve entries against a limit of ten drop p1 and p2; reusing p5 moves it to the
            ' front instead of adding it twice.
            Assert.Equal({"p5", "p12", "p11", "p10", "p9", "p8", "p7", "p6", "p4", "p3"}, projects.GetLastUsedStrings())
            projects.ClearList(Nothing, EventArgs.Empty)
            ' An empty list gives Nothing, not an empty string.
            Assert.Null(projects.GetLastUsedString())
        End Sub

    End Class
End Namespace
