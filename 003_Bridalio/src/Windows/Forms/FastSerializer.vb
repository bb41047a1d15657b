' Saves a FastGrid's columns and row tree to XML and rebuilds them from it through
' IXmlSerializable. WriteXml emits a Watchlist root holding one Columns element and one Rows
' element; each Row carries an Expanded attribute, a Cells element and a nested Rows element, so
' the hierarchy recurses to any depth. ReadXml walks the document and hands each Columns or Rows
' element to the matching reader, which clears the grid's collection and then refills it. Each
' level is an Overridable pair of write and read methods, and a subclass that changes one side
' must change the other to keep the format readable.
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Shared.BxTypes
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

Namespace Windows.Forms

    <ComVisible(True)>
    Public Class FastSerializer
        Implements IXmlSerializable

        ''' <summary>
        ''' The grid whose Columns and Rows are written and replaced; it is set once, in the
        ''' constructor.
        ''' </summary>
        Private mOwner As FastGrid

        Public ReadOnly Property Grid() As FastGrid
            Get
                Return Me.mOwner
            End Get
        End Property

        Public Sub New(ByVal owner As FastGrid)
            mOwner = owner
        End Sub

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is supplied; the format is defined only by the write methods below.
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' Scans every node to the end of the input. Only Columns and Rows elements start work,
            ' and the other listed node types are passed over without effect.
            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "Columns"
                                ' Each helper reads up to the end of its own element, so when it
                                ' returns, the outer loop carries on after that element.
                                DeSerializeColumnCollection(reader)
                            Case "Rows"
                                Me.DeSerializeRowCollection(mOwner.Rows, reader)
                        End Select
                    Case XmlNodeType.None : Exit Select
                    Case XmlNodeType.Attribute : Exit Select
                    Case XmlNodeType.Text : Exit Select
                    Case XmlNodeType.CDATA : Exit Select
                    Case XmlNodeType.EntityReference : Exit Select
                    Case XmlNodeType.Entity : Exit Select
                    Case XmlNodeType.ProcessingInstruction : Exit Select
                    Case XmlNodeType.Comment : Exit Select
                    Case XmlNodeType.Document : Exit Select
                    Case XmlNodeType.DocumentType : Exit Select
                    Case XmlNodeType.DocumentFragment : Exit Select
                    Case XmlNodeType.Notation : Exit Select
                    Case XmlNodeType.Whitespace : Exit Select
                    Case XmlNodeType.SignificantWhitespace : Exit Select
                    Case XmlNodeType.EndElement : Exit Select
                    Case XmlNodeType.EndEntity : Exit Select
                    Case XmlNodeType.XmlDeclaration : Exit Select
                End Select
            End While
        End Sub

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Writes an XML declaration before the root, so the writer must be at the start of a
            ' fresh document.
            writer.WriteStartDocument()
            writer.WriteStartElement("Watchlist")
            SerializeColumnCollection(writer)
            SerializeRowCollection(mOwner.Rows, writer)
            writer.WriteEndElement()
            writer.WriteEndDocument()
        End Sub
#Region " Column "

        Protected Overridable Sub SerializeColumnCollection(ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("Columns")
            ' Iteration über Spaltenliste
            For Each col As FastColumn In mOwner.Columns
                SerializeColumn(col, writer)
            Next
            writer.WriteEndElement()
        End Sub

        Protected Overridable Sub DeSerializeColumnCollection(ByVal reader As System.Xml.XmlReader)
            ' Vorbereitung
            mOwner.Columns.Clear()
            ' Columns were cleared just above, so a self-closing <Columns/> leaves the grid with
            ' no columns and returns before the loop can consume the next sibling.
            If reader.IsEmptyElement Then Exit Sub

            ' Iteration über Spaltenliste
            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        If reader.Name = "Column" Then
                            Dim Column As FastColumn = DeSerializeColumn(reader)
                            mOwner.Columns.Add(Column)
                        End If
                    ' Column elements are written self-closing, so the first end element met here
                    ' is </Columns>.
                    Case XmlNodeType.EndElement
                        Exit Sub
                End Select
            End While
        End Sub

        Protected Overridable Function DeSerializeColumn(ByVal reader As System.Xml.XmlReader) As FastColumn
            Dim column As New FastColumn
            ' Each attribute is found by name, so attribute order in the input does not matter;
            ' Width and ImageIndex must hold integer text or CInt throws.
            reader.MoveToAttribute("Name")
            reader.ReadAttributeValue()
            column.Text = reader.Value
            reader.MoveToAttribute("Width")
            reader.ReadAttributeValue()
            column.Width = CInt(reader.Value)
            reader.MoveToAttribute("ImageIndex")
            reader.ReadAttributeValue()
            column.ImageIndex = CInt(reader.Value)
            Return column
        End Function

        Protected Overridable Sub SerializeColumn(ByVal column As FastColumn, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("Column")
            ' Column.Text
            writer.WriteStartAttribute("Name")
            writer.WriteString(column.Text)
            writer.WriteEndAttribute()
            ' Column.Width
            writer.WriteStartAttribute("Width")
            ' Width and ImageIndex are written as integer text, which DeSerializeColumn reads back
            ' with CInt.
            writer.WriteValue(column.Width)
            writer.WriteEndAttribute()
            writer.WriteStartAttribute("ImageIndex")
            writer.WriteValue(column.ImageIndex)
            writer.WriteEndAttribute()
            writer.WriteEndElement()
        End Sub

#End Region
#Region " Cell "

        Protected Overridable Sub DeSerializeCellCollection(ByVal cells As FastCellCollection, ByVal reader As System.Xml.XmlReader)
            ' An empty <Cells/> has no end tag, so returning here keeps the loop below from
            ' consuming the following sibling.
            If reader.IsEmptyElement Then Exit Sub

            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "FastCell"
                                Dim cell As Cells.FastTextCell = Me.DeSerializeFastCell(reader)
                                cells.Add(cell)
                            Case "FastBinCell"
                                Dim cell As Cells.FastIntegerCell = Me.DeSerializeFastBinCell(reader)
                                cells.Add(cell)
                        End Select
                    Case XmlNodeType.EndElement
                        ' Only </Cells> may end this loop. Any other end element means the nesting
                        ' is wrong and raises IOException.
                        If reader.Name = "Cells" Then Exit Sub
                        Throw New IOException
                End Select
            End While
        End Sub

        Protected Overridable Sub SerializeCellCollection(ByVal cells As FastCellCollection, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("Cells")
            For Each wrItem As FastTextCell In cells
                ' The integer test comes first, so cells that match it are saved in the
                ' FastBinCell form with their extra attributes rather than in the plain FastCell
                ' form.
                Select Case True
                    Case TypeOf wrItem Is Cells.FastIntegerCell
                        Me.SerializeFastBinCell(DirectCast(wrItem, Cells.FastIntegerCell), writer)
                    Case TypeOf wrItem Is Cells.FastTextCell
                        Me.SerializeFastCell(wrItem, writer)
                End Select
            Next
            writer.WriteEndElement()
        End Sub

#Region " Cell "

        Protected Overridable Function DeSerializeFastCell(ByVal reader As System.Xml.XmlReader) As Cells.FastTextCell
            Dim cell As New Cells.FastTextCell()
            reader.MoveToAttribute("Text")
            reader.ReadAttributeValue()
            ' Example: <FastCell Text="abc" ImageIndex="2"/> yields a text cell whose Text is abc
            ' and whose ImageIndex is 2.
            cell.Text = reader.Value
            reader.MoveToAttribute("ImageIndex")
            reader.ReadAttributeValue()
            cell.ImageIndex = CInt(reader.Value)
            Return cell
        End Function

        Protected Overridable Sub SerializeFastCell(ByVal cell As Cells.FastTextCell, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("FastCell")
            writer.WriteStartAttribute("Text")
            writer.WriteString(cell.Text)
            writer.WriteEndAttribute()
            writer.WriteStartAttribute("ImageIndex")
            writer.WriteValue(cell.ImageIndex)
            writer.WriteEndAttribute()
            writer.WriteEndElement()
        End Sub

#End Region
#Region " FastBinCell "

        Protected Overridable Sub SerializeFastBinCell(ByVal cell As Cells.FastIntegerCell, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("FastBinCell")
            writer.WriteStartAttribute("Value")
            writer.WriteValue(cell.Value)
            writer.WriteEndAttribute()
            writer.WriteStartAttribute("ImageIndex")
            writer.WriteValue(cell.ImageIndex)
            writer.WriteEndAttribute()
            writer.WriteStartAttribute("WordLength")
            ' WordLength and Base are enums written as their integer values;
            ' DeSerializeFastBinCell converts them back with CType.
            writer.WriteValue(CInt(cell.WordLength))
            writer.WriteEndAttribute()
            writer.WriteStartAttribute("Base")
            writer.WriteValue(CInt(cell.Base))
            writer.WriteEndAttribute()
            writer.WriteEndElement()
        End Sub

        Protected Overridable Function DeSerializeFastBinCell(ByVal reader As System.Xml.XmlReader) As Cells.FastIntegerCell
            Dim cell As New Cells.FastIntegerCell
            reader.MoveToAttribute("Value")
            reader.ReadAttributeValue()
            ' Value, ImageIndex, WordLength and Base must all hold integer text, or CInt throws.
            cell.Value = CInt(reader.Value)

            reader.MoveToAttribute("ImageIndex")
            reader.ReadAttributeValue()
            cell.ImageIndex = CInt(reader.Value)

            reader.MoveToAttribute("WordLength")
            reader.ReadAttributeValue()
            cell.WordLength = CType(CInt(reader.Value), Cells.FastIntegerCell.WordDataLength)

            reader.MoveToAttribute("Base")
            reader.ReadAttributeValue()
            cell.Base = CType(CInt(reader.Value), BxNumberBase)
            Return cell
        End Function

#End Region

#End Region
#Region " Row "

        Protected Overridable Sub DeSerializeRowCollection(ByVal rows As FastGrid.FastRowCollection, ByVal reader As System.Xml.XmlReader)
            Dim cRow As Rows.FastRow
            ' Vorbereitung
            rows.Clear()
            ' The collection, which for nested calls is a new row's SubRows, was cleared above, so
            ' an empty <Rows/> leaves it empty and returns before the loop would consume the next
            ' sibling.
            If reader.IsEmptyElement Then Exit Sub

            ' Iteration über Zeilenliste
            While reader.Read()
                ' Prüfung auf Node-Typ
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        'Eine neue Zeile wurde gefunden
                        If reader.Name = "Row" Then
                            cRow = Me.DeSerializeRow(reader)
                            rows.Add(cRow)
                        Else
                            ' An element other than Row ends the collection early without reading
                            ' further.
                            Exit Sub
                        End If
                        ' Prüfung der Elementenden
                    Case XmlNodeType.EndElement
                        ' The closing </Rows> ends this level and hands control back to the
                        ' caller, which for nested rows is DeSerializeRow.
                        If reader.Name = "Rows" Then Exit Sub
                        Throw New IOException()
                    ' Any other node type, text and whitespace included, raises IOException, so
                    ' the input must have no whitespace nodes between rows.
                    Case Else
                        Throw New IOException()
                End Select
            End While
        End Sub

        Protected Overridable Sub SerializeRowCollection(ByVal rows As FastGrid.FastRowCollection, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("Rows")
            For Each cRow As Rows.FastRow In rows
                Me.SerializeRow(cRow, writer)
            Next
            writer.WriteEndElement()
        End Sub

        Protected Overridable Sub SerializeRow(ByVal row As FastRow, ByVal writer As System.Xml.XmlWriter)
            writer.WriteStartElement("Row")
            writer.WriteStartAttribute("Expanded")
            ' Written as true or false through WriteValue, which CBool accepts when DeSerializeRow
            ' reads it back.
            writer.WriteValue(row.Expanded)
            writer.WriteEndAttribute()
            Me.SerializeCellCollection(row.Cells, writer)
            ' Sub-rows recurse through SerializeRowCollection, so a row with no children still
            ' gets an empty Rows element.
            Me.SerializeRowCollection(row.SubRows, writer)
            writer.WriteEndElement()
        End Sub

        Protected Overridable Function DeSerializeRow(ByVal reader As System.Xml.XmlReader) As FastRow
            Dim row As New FastRow()
            reader.MoveToAttribute("Expanded")
            reader.ReadAttributeValue()
            ' Cells is cleared so the new row holds only the cells read from the input.
            row.Expanded = CBool(reader.Value)
            row.Cells.Clear()
            ' Example: for <Row Expanded="true"><Cells>…</Cells><Rows/></Row> this loop fills
            ' Cells, passes the empty Rows through its early exit, and returns on </Row>.
            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "Rows"
                                Me.DeSerializeRowCollection(row.SubRows, reader)
                            Case "Cells"
                                Me.DeSerializeCellCollection(row.Cells, reader)
                            Case Else
                                ' Only Rows and Cells may appear inside a Row; anything else
                                ' raises IOException.
                                Throw New IOException
                        End Select
                    Case XmlNodeType.EndElement
                        ' End elements other than </Row> are ignored here; the nested </Cells> and
                        ' </Rows> are already consumed by their own readers.
                        If reader.Name = "Row" Then Return row
                    Case Else
                        Throw New IOException
                End Select
            End While
            ' Reached only if the input ends before </Row>, and the partly filled row is then
            ' returned.
            Return row
        End Function

#End Region

    End Class

End Namespace
