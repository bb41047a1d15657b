Imports System.Drawing
Imports System.Reflection

Namespace App
    Public Class ResourcesTests
        ''' <summary>Every name of the joined My.Resources and Images resolves to its placeholder.</summary>
        <Theory>
        <InlineData("Bridalio.My.Resources.Resources")>
        <InlineData("Bridalio.My.Resources.Images")>
        Public Sub EveryResourceNameLoads(typeName As String)
            ' True makes a wrong type name fail the test with an exception instead of giving
            ' Nothing.
            Dim t As Type = GetType(Bridalio.Database.SqLiteDb).Assembly.GetType(typeName, True)
            Dim count As Integer
            ' NonPublic is included because generated resource properties are Friend. Only Bitmap
            ' properties are counted, and more than 150 must load.
            For Each p As PropertyInfo In t.GetProperties(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
                If p.PropertyType Is GetType(Bitmap) Then
                    Assert.NotNull(p.GetValue(Nothing))
                    count += 1
                End If
            Next
            Assert.True(count > 150)
        End Sub

        <Fact>
        Public Sub TheLicenceKeyListShipsEmpty()
            Assert.Empty(Bridalio.My.Resources.Resources.pe2020Slide)
        End Sub
    End Class
End Namespace
