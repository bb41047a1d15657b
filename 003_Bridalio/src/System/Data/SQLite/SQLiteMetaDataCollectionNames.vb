' Publishes the names of the metadata collections as read-only module fields, so callers share one
' spelling instead of repeating the literal names.
Imports Bridalio
Namespace Global.System.Data.SQLite

  Public Module SQLiteMetaDataCollectionNames

    Public ReadOnly Catalogs As String = "Catalogs"
    Public ReadOnly Columns As String = "Columns"
    Public ReadOnly Indexes As String = "Indexes"
    Public ReadOnly IndexColumns As String = "IndexColumns"
    Public ReadOnly Tables As String = "Tables"
    Public ReadOnly Views As String = "Views"
    Public ReadOnly ViewColumns As String = "ViewColumns"
    Public ReadOnly ForeignKeys As String = "ForeignKeys"
    Public ReadOnly Triggers As String = "Triggers"

  End Module

End Namespace
