Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports Bridalio.Shared


Namespace Hardware
''' <summary>    
''' represents one method which can be perforemed with chip
''' </summary>
''' <remarks></remarks>
Public Class BxCodeSnippetMethod
    Private mDb As DBAccess
    Private mCodeSnippetID As Integer
    Private mCodeSnippetName As String
    Private mMethodType As BxMethodTypes
    Private mMethodSupported As Boolean


    Friend ReadOnly Property CodeSnippetID() As Integer
        Get
            Return mCodeSnippetID
        End Get
    End Property

    Friend ReadOnly Property CodeSnippetName() As String
        Get
            Return mCodeSnippetName
        End Get
    End Property

    Friend ReadOnly Property MethodType() As BxMethodTypes
        Get
            Return mMethodType
        End Get
    End Property

    Friend ReadOnly Property MethodSupported() As Boolean
        Get
            Return mMethodSupported
        End Get
    End Property

    Private mUserOptionMethodParameters As New Collection(Of BxChipMethodParameterUserSpecific)
    Public ReadOnly Property UserOptionMethodParameters() As Collection(Of BxChipMethodParameterUserSpecific)
        Get
            Return mUserOptionMethodParameters
        End Get
    End Property

    Public Sub New(ByVal CodeSnippetID As Integer, ByVal ChipID As Integer, ByVal ChipMemoryID As Integer)

        mDb = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        mCodeSnippetID = CodeSnippetID
        mCodeSnippetName = mDb.GetDataString("SELECT Name FROM CodeSnippet WHERE CodeSnippetID = " & mCodeSnippetID, False)

        mMethodType = CType(mDb.GetDataInteger("SELECT MethodType FROM CodeSnippet WHERE CodeSnippetID = " & mCodeSnippetID, True), BxMethodTypes)

        ' The check ignores case, so any name containing "not supported" marks the method
        ' unsupported.
        mMethodSupported = Not (mCodeSnippetName.ToUpper.Contains("NOT SUPPORTED"))

        'get specific SQL-String
        Dim sql As String = "SELECT * FROM CodeParameter cp "
        'There is the remainig option that two or more parts have the same values.
        'When removing the part clause, we get two or more rows per parameters... (!)
        'Therefore, the parts are included.

        'How the code parameter shall be set in case of wild chips (ChipID = -1)
        'To find that out, we need to look at an already known chip (ChipID = -1)
        'where the value hides in the code parameter. Therefore, we do always a 
        'left outer join and get both existing and no existing set values 
        sql += " LEFT OUTER JOIN CodeParameterValue cpv "
        sql += "   ON cpv.ParameterID = cp.ID "
        ' These conditions sit in the ON clause, so parameters without a value for this chip and
        ' memory still come back, with a null Value.
        sql += "  AND cpv.ChipID = " & ChipID
        sql += "  AND cpv.ChipMemoryID = " & ChipMemoryID

        'ChipMemory belongs to userarea => Fill method dialog from db
        sql += " WHERE cp.UserOption <> 0"

        sql += "  AND cp.CodeSnippetID = " & CodeSnippetID
        ' Ordering by ID keeps the parameter list in a fixed order.
        sql += "  ORDER BY cp.ID"

        Dim parameterTable As DataTable = mDb.GetDataTable(sql)

        Dim defaultValue As Integer
        Dim value As String
        Dim userOptionParameter As BxChipMethodParameterUserSpecific = Nothing

        mUserOptionMethodParameters.Clear()
        For Each row As DataRow In parameterTable.Rows
            'If there is no value assigned in DB: Parameter is special and does not appear in dialog.
            If row("DefaultValue").ToString = "-" And IsDBNull(row("Value")) Then Continue For

            'If Value is not set, take first the Default and then if that is default, 
            'take DefaultValue
            If row("Value").ToString <> "" Then
                ' A null Value converts to "", so only stored values reach this point. The text is
                ' lowercased so that "Default" and "DEFAULT" also match.
                value = row("Value").ToString.ToLower
                Select Case value
                    ' "-" stands for 0 and "default" takes the parameter's DefaultValue. Anything
                    ' else is parsed as hex or decimal.
                    Case "-" : defaultValue = 0
                    Case "default" : defaultValue = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(row("DefaultValue").ToString)
                    Case Else : defaultValue = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(row("Value").ToString)
                End Select
            ElseIf row("DefaultValue").ToString <> "-" Then
                defaultValue = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(row("DefaultValue").ToString)
            End If

            Dim description As String
            ' A chip-specific comment takes precedence over the generic description.
            If row("Comment").ToString <> "" Then
                description = row("Comment").ToString
            Else
                description = row("Description").ToString
            End If

            userOptionParameter = New BxChipMethodParameterUserSpecific(
                CType(row("ID"), Integer), row("Name").ToString(), description, 0, defaultValue)
            ' Each parameter starts with its user value equal to its default.
            userOptionParameter.UserValue = userOptionParameter.DefaultValue
            mUserOptionMethodParameters.Add(userOptionParameter)

        Next

    End Sub

    Public Sub CopyUserOptionMethodParameters(ByVal targetCodeSnippetMethod As BxCodeSnippetMethod)
        ' The target list is cleared first, so the copy replaces its entries rather than
        ' appending.
        targetCodeSnippetMethod.UserOptionMethodParameters.Clear()

        For i As Integer = 0 To Me.UserOptionMethodParameters.Count - 1
            targetCodeSnippetMethod.UserOptionMethodParameters.Add(UserOptionMethodParameters(i).Clone)
        Next
    End Sub

End Class
End Namespace
