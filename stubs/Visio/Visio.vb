' Stand-in for Microsoft Visio, which is not here: the application the drawing code starts with
' CreateObject("visio.application"), its documents, masters, pages, shapes, cells and text. It
' reads templates and stencils in its own plain text form (one master a line: name | width |
' height, then its property rows "Prop.Name#row" and connection points "Connections.Name[#row]=x,y",
' in inches from the master's lower left), keeps the drawing in memory and SaveAs writes it as
' readable XML.

Namespace Microsoft.Office.Interop.Visio

    <System.Runtime.InteropServices.ProgId("visio.application")>
    Public Class Application
        Private ReadOnly docs As Documents
        Private ReadOnly openScopes As New List(Of Integer)
        Private nextScope As Integer = 1

        Public Sub New()
            docs = New Documents(Me)
        End Sub

        Public ReadOnly Property Documents As Documents
            Get
                Return docs
            End Get
        End Property

        ' The drawing last made from a template; docked stencils never become active.
        Public Property ActiveDocument As Document

        Public Function BeginUndoScope(ByVal bstrUndoScopeName As String) As Integer
            Dim n As Integer = nextScope
            nextScope += 1
            openScopes.Add(n)
            Return n
        End Function

        Public Sub EndUndoScope(ByVal nScopeID As Integer, ByVal bCommit As Boolean)
            ' bCommit is ignored, so closing a scope with False undoes nothing here, whereas Visio
            ' rolls back the changes made in the scope; an id that is not open throws.
            If Not openScopes.Remove(nScopeID) Then Throw New ArgumentException("No open undo scope " & nScopeID)
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly app As Application
        Private ReadOnly list As New List(Of Document)

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ' A new drawing from a template file.
        Public Function Add(ByVal FileName As String) As Document
            Dim doc As New Document(resolve(FileName), True)
            list.Add(doc)
            app.ActiveDocument = doc
            Return doc
        End Function

        ' Opens a stencil (docked, read-only: the flags change nothing here).
        Public Function OpenEx(ByVal FileName As String, ByVal Flags As Short) As Document
            Dim doc As New Document(resolve(FileName), False)
            list.Add(doc)
            Return doc
        End Function

        ' Windows paths as given; a bare name is looked for beside the documents already open,
        ' as Visio looks in its stencil folders.
        Private Function resolve(ByVal strName As String) As String
            Dim strPath As String = strName.Replace("\"c, Path.DirectorySeparatorChar)
            If File.Exists(strPath) Then Return strPath
            If Path.GetFileName(strPath) = strPath Then
                For Each d As Document In list
                    Dim strTry As String = Path.Combine(Path.GetDirectoryName(d.FullName), strPath)
                    If File.Exists(strTry) Then Return strTry
                Next
            End If
            Throw New FileNotFoundException("Visio cannot find the file " & strName, strName)
        End Function
    End Class

    Public Class Document
        Private ReadOnly strFile As String
        Private ReadOnly mMasters As New Masters
        Private ReadOnly mPages As Pages

        Friend Sub New(ByVal strFile As String, ByVal isDrawing As Boolean)
            Me.strFile = strFile
            mPages = New Pages(Me)
            For Each strLine As String In File.ReadAllLines(strFile)
                Dim s As String = strLine.Trim()
                If s = "" OrElse s.StartsWith("#") Then Continue For
                If s.StartsWith("master ") Then
                    mMasters.add(New Master(s.Substring(7)))
                ElseIf s.StartsWith("page ") AndAlso isDrawing Then
                    mPages.Add().Name = s.Substring(5).Trim()
                Else
                    Throw New FormatException(strFile & ": not a stencil or template line: " & s)
                End If
            Next
        End Sub

        Public ReadOnly Property FullName As String
            Get
                Return strFile
            End Get
        End Property

        Public ReadOnly Property Masters As Masters
            Get
                Return mMasters
            End Get
        End Property

        Public ReadOnly Property Pages As Pages
            Get
                Return mPages
            End Get
        End Property

        ' Writes the drawing: pages with their sheet cells, shapes with master, place, text,
        ' fields, cells and glued connections.
        Public Sub SaveAs(ByVal FileName As String)
            Dim strPath As String = FileName.Replace("\"c, Path.DirectorySeparatorChar)
            Dim settings As New XmlWriterSettings With {.Indent = True}
            Using w As XmlWriter = XmlWriter.Create(strPath, settings)
                w.WriteStartElement("VisioDrawing")
                w.WriteAttributeString("template", Path.GetFileName(strFile))
                For Each p As Page In mPages.list
                    w.WriteStartElement("Page")
                    w.WriteAttributeString("name", p.Name)
                    p.PageSheet.writeCells(w)
                    For Each shp As Shape In p.shapes
                        shp.write(w)
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End Using
        End Sub
    End Class

    Public Class Masters
        Private ReadOnly byName As New Dictionary(Of String, Master)

        Friend Sub add(ByVal m As Master)
            byName(m.Name) = m
        End Sub

        ''' <summary>
        ''' An index is turned into a string and looked up as a name, so only names work here;
        ''' Visio's ItemU also takes a numeric index or a unique ID.
        ''' </summary>
        Public Function ItemU(ByVal NameUIDOrIndex As Object) As Master
            Dim m As Master = Nothing
            If Not byName.TryGetValue(CStr(NameUIDOrIndex), m) Then Throw New ArgumentException("Object name not found: " & CStr(NameUIDOrIndex))
            Return m
        End Function

        Public Function Item(ByVal NameUIDOrIndex As Object) As Master
            Return ItemU(NameUIDOrIndex)
        End Function
    End Class

    Public Class Master
        Public ReadOnly Name As String
        Friend ReadOnly Width, Height As Double
        ' Property rows by row number, connection points by name and row.
        Friend ReadOnly PropRows As New Dictionary(Of Integer, String)
        Friend ReadOnly Points As New Dictionary(Of String, Double())
        Friend ReadOnly PointRows As New Dictionary(Of Integer, String)

        Friend Sub New(ByVal strDef As String)
            Dim parts As String() = strDef.Split("|"c)
            Name = parts(0).Trim()
            Width = num(parts(1))
            Height = num(parts(2))
            For Each strPart As String In parts.Skip(3)
                Dim s As String = strPart.Trim()
                Dim strValue As String = Nothing
                If s.Contains("=") Then
                    strValue = s.Substring(s.IndexOf("="c) + 1)
                    s = s.Substring(0, s.IndexOf("="c))
                End If
                Dim nRow As Integer = -1
                If s.Contains("#") Then
                    nRow = CInt(s.Substring(s.IndexOf("#"c) + 1))
                    s = s.Substring(0, s.IndexOf("#"c))
                End If
                If s.StartsWith("Prop.") Then
                    PropRows(nRow) = s
                ElseIf s.StartsWith("Connections.") Then
                    Points(s) = strValue.Split(","c).Select(AddressOf num).ToArray()
                    If nRow >= 0 Then PointRows(nRow) = s
                Else
                    Throw New FormatException("Master " & Name & ": unknown cell " & s)
                End If
            Next
        End Sub

        Friend Shared Function num(ByVal s As String) As Double
            Return Double.Parse(s.Trim(), CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class Pages
        Private ReadOnly doc As Document
        Friend ReadOnly list As New List(Of Page)

        Friend Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub

        Public Function Add() As Page
            Dim p As New Page()
            p.Name = "Page-" & (list.Count + 1)
            list.Add(p)
            Return p
        End Function
    End Class

    Public Class Page
        Public Property Name As String
        Friend ReadOnly shapes As New List(Of Shape)
        Private ReadOnly sheet As Shape
        Private nextID As Integer = 1

        Friend Sub New()
            sheet = New Shape(Me, 0, Nothing, 0, 0, 0, 0)
        End Sub

        Public ReadOnly Property PageSheet As Shape
            Get
                Return sheet
            End Get
        End Property

        ' Drops a master with its centre at x,y.
        Public Function Drop(ByVal ObjectToDrop As Object, ByVal xPos As Double, ByVal yPos As Double) As Shape
            Dim m As Master = CType(ObjectToDrop, Master)
            Return addShape(m, xPos, yPos, m.Width, m.Height)
        End Function

        Public Function DrawRectangle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Shape
            Return addShape(Nothing, (x1 + x2) / 2, (y1 + y2) / 2, Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        End Function

        Friend Function addShape(ByVal m As Master, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double) As Shape
            Dim shp As New Shape(Me, nextID, m, x, y, w, h)
            nextID += 1
            shapes.Add(shp)
            Return shp
        End Function
    End Class

    Public Class Shape
        Friend ReadOnly page As Page
        Friend ReadOnly ID As Integer
        Friend ReadOnly master As Master
        Friend parent As Shape
        Private ReadOnly cellsByName As New Dictionary(Of String, Cell)
        Private ReadOnly cellOrder As New List(Of Cell)
        Friend ReadOnly Fields As New List(Of String)
        Friend ReadOnly CharRuns As New List(Of String)
        Friend ReadOnly Connects As New List(Of String)
        Private strText As String = ""
        Private beginPt, endPt As Double()

        Friend Sub New(ByVal page As Page, ByVal id As Integer, ByVal m As Master, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            Me.page = page
            Me.ID = id
            Me.master = m
            If id = 0 Then Return
            setXForm(x, y, w, h)
            CellsU("LocPinX").FormulaU = "Width*0.5"
            CellsU("LocPinY").FormulaU = "Height*0.5"
        End Sub

        ' Places in inches, written in the drawing's feet as Visio shows them.
        Private Sub setXForm(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            CellsU("PinX").FormulaU = ft(x)
            CellsU("PinY").FormulaU = ft(y)
            CellsU("Width").FormulaU = ft(w)
            CellsU("Height").FormulaU = ft(h)
        End Sub

        Private Shared Function ft(ByVal inches As Double) As String
            Return (inches / 12).ToString("0.######", CultureInfo.InvariantCulture) & " ft"
        End Function

        Private Function inches(ByVal strCell As String) As Double
            Dim s As String = CellsU(strCell).Formula.Replace(" ft", "")
            Return Double.Parse(s, CultureInfo.InvariantCulture) * 12
        End Function

        ' Where a named connection point of this shape is on the page.
        Friend Function pointOnPage(ByVal strPoint As String) As Double()
            Dim off As Double() = Nothing
            If master Is Nothing OrElse Not master.Points.TryGetValue(strPoint, off) Then
                Throw New ArgumentException("Shape " & describe() & " has no cell " & strPoint)
            End If
            Return {inches("PinX") - inches("Width") / 2 + off(0), inches("PinY") - inches("Height") / 2 + off(1)}
        End Function

        ' A 1-D shape glued by its begin or end runs between its two points.
        Friend Sub glue(ByVal strCell As String, ByVal target As Cell)
            ' The end is placed once, at gluing time, and does not follow the target if it moves
            ' later, unlike glue in Visio. Only pin, width and height are set, with no angle, so a
            ' slanted connector is kept as a horizontal line of the right length.
            Dim pt As Double() = target.shape.pointOnPage(target.Name)
            If strCell = "BeginX" Then beginPt = pt Else endPt = pt
            Connects.Add(strCell & " -> " & target.shape.describe() & "." & target.Name)
            Dim b As Double() = If(beginPt, pt), e As Double() = If(endPt, pt)
            Dim h As Double = inches("Height")
            setXForm((b(0) + e(0)) / 2, (b(1) + e(1)) / 2, Math.Max(Math.Sqrt((e(0) - b(0)) ^ 2 + (e(1) - b(1)) ^ 2), 0), h)
        End Sub

        Friend Function describe() As String
            Return "Sheet." & ID & If(master Is Nothing, "", " (" & master.Name & ")")
        End Function

        Public Function CellsU(ByVal localeIndependentCellName As String) As Cell
            Dim c As Cell = Nothing
            ' Any other unknown name makes a new empty cell, where Visio fails for a cell the
            ' shape lacks; only a property cell must be a row of the master, and a connection cell
            ' a point of it.
            If Not cellsByName.TryGetValue(localeIndependentCellName, c) Then
                If localeIndependentCellName.StartsWith("Connections.") Then pointOnPage(localeIndependentCellName)
                If localeIndependentCellName.StartsWith("Prop.") AndAlso (master Is Nothing OrElse Not master.PropRows.ContainsValue(localeIndependentCellName.Replace(".Value", ""))) Then
                    Throw New ArgumentException("Shape " & describe() & " has no cell " & localeIndependentCellName)
                End If
                c = New Cell(Me, localeIndependentCellName)
                cellsByName(localeIndependentCellName) = c
                cellOrder.Add(c)
            End If
            Return c
        End Function

        Public Function Cells(ByVal localeSpecificCellName As String) As Cell
            Return CellsU(localeSpecificCellName)
        End Function

        ' Section, row and cell numbers: known cells by their names, property rows and
        ' connection rows by the master's names for them.
        Public Function CellsSRC(ByVal Section As Short, ByVal Row As Short, ByVal Column As Short) As Cell
            Dim strName As String = Nothing
            If Section = VisSectionIndices.visSectionObject AndAlso Row = VisRowIndices.visRowXFormOut AndAlso Column <= 5 Then
                strName = {"PinX", "PinY", "Width", "Height", "LocPinX", "LocPinY"}(Column)
            ElseIf Section = VisSectionIndices.visSectionProp AndAlso Column = 0 Then
                Dim strProp As String = Nothing
                If master Is Nothing OrElse Not master.PropRows.TryGetValue(Row, strProp) Then Throw New ArgumentException("Shape " & describe() & " has no property row " & Row)
                strName = strProp & ".Value"
            ElseIf Section = VisSectionIndices.visSectionConnectionPts AndAlso Column = 0 Then
                If master Is Nothing OrElse Not master.PointRows.TryGetValue(Row, strName) Then Throw New ArgumentException("Shape " & describe() & " has no connection row " & Row)
            Else
                ' Other section, row and cell numbers give a placeholder cell under a made-up
                ' name, not the cell Visio means, so it is separate from the same cell fetched by
                ' name.
                strName = "SRC(" & Section & "," & Row & "," & Column & ")"
            End If
            Return CellsU(strName)
        End Function

        Public Property Text As String
            Get
                Return strText
            End Get
            Set(ByVal value As String)
                strText = value
                Fields.Clear()
            End Set
        End Property

        Friend Sub setTextKeepFields(ByVal value As String)
            strText = value
        End Sub

        Public ReadOnly Property Characters As Characters
            Get
                Return New Characters(Me)
            End Get
        End Property

        Public Property FillStyle As String
        Public Property LineStyle As String
        Public Property TextStyle As String

        Public Sub BringToFront()
            page.shapes.Remove(Me)
            page.shapes.Add(Me)
        End Sub

        Public Function Drop(ByVal ObjectToDrop As Object, ByVal xPos As Double, ByVal yPos As Double) As Shape
            Dim m As Master = CType(ObjectToDrop, Master)
            Dim shp As Shape = page.addShape(m, inches("PinX") - inches("Width") / 2 + xPos, inches("PinY") - inches("Height") / 2 + yPos, m.Width, m.Height)
            shp.parent = Me
            Return shp
        End Function

        Friend Sub writeCells(ByVal w As XmlWriter)
            For Each c As Cell In cellOrder
                If c.Formula Is Nothing Then Continue For
                w.WriteStartElement("Cell")
                w.WriteAttributeString("name", c.Name)
                w.WriteAttributeString("formula", c.Formula)
                w.WriteEndElement()
            Next
        End Sub

        Friend Sub write(ByVal w As XmlWriter)
            w.WriteStartElement("Shape")
            w.WriteAttributeString("id", CStr(ID))
            If master IsNot Nothing Then w.WriteAttributeString("master", master.Name) Else w.WriteAttributeString("type", "Rectangle")
            If parent IsNot Nothing Then w.WriteAttributeString("droppedInto", CStr(parent.ID))
            For Each s As String In {"PinX", "PinY", "Width", "Height"}
                w.WriteAttributeString(s.ToLowerInvariant(), (inches(s)).ToString("0.###", CultureInfo.InvariantCulture))
            Next
            If FillStyle IsNot Nothing Then w.WriteAttributeString("fillStyle", FillStyle)
            If LineStyle IsNot Nothing Then w.WriteAttributeString("lineStyle", LineStyle)
            If TextStyle IsNot Nothing Then w.WriteAttributeString("textStyle", TextStyle)
            If strText <> "" Then w.WriteElementString("Text", strText)
            For Each s As String In Fields : w.WriteElementString("Field", s) : Next
            For Each s As String In CharRuns : w.WriteElementString("CharProps", s) : Next
            writeCells(w)
            For Each s As String In Connects : w.WriteElementString("Connect", s) : Next
            w.WriteEndElement()
        End Sub
    End Class

    Public Class Cell
        Friend ReadOnly shape As Shape
        Friend ReadOnly Name As String
        Private strFormula As String

        Friend Sub New(ByVal shape As Shape, ByVal name As String)
            Me.shape = shape
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Formulas are stored as given, not parsed or checked, and FormulaU and Formula share one
        ''' string; Visio rejects a formula it cannot evaluate.
        ''' </summary>
        Public Property FormulaU As String
            Get
                Return strFormula
            End Get
            Set(ByVal value As String)
                strFormula = value
            End Set
        End Property

        Public Property Formula As String
            Get
                Return strFormula
            End Get
            Set(ByVal value As String)
                strFormula = value
            End Set
        End Property

        ' A quoted string's text; any other formula as written.
        Public Function ResultStr(ByVal UnitsNameOrCode As Object) As String
            ' The units argument is ignored and nothing is evaluated, unlike Visio, whose
            ' ResultStr computes the formula's value.
            Dim s As String = If(strFormula, "")
            If s.Length >= 2 AndAlso s.StartsWith("""") AndAlso s.EndsWith("""") Then Return s.Substring(1, s.Length - 2).Replace("""""", """")
            Return s
        End Function

        Public Sub GlueTo(ByVal CellObject As Cell)
            shape.glue(Name, CellObject)
        End Sub
    End Class

    ' A range of a shape's text.
    Public Class Characters
        Private ReadOnly shape As Shape

        Friend Sub New(ByVal shape As Shape)
            Me.shape = shape
        End Sub

        ''' <summary>
        ''' Begin and End start at 0, so a fresh Characters covers no text and setting Text inserts
        ''' at the start; in Visio a new Characters spans the whole text.
        ''' </summary>
        Public Property Begin As Integer
        Public Property [End] As Integer

        Public ReadOnly Property CharCount As Integer
            Get
                Return shape.Text.Length
            End Get
        End Property

        Public Property Text As String
            Get
                Return shape.Text.Substring(Math.Min(Begin, CharCount), Math.Max(0, Math.Min([End], CharCount) - Math.Min(Begin, CharCount)))
            End Get
            Set(ByVal value As String)
                replaceRange(value)
            End Set
        End Property

        Private Sub replaceRange(ByVal value As String)
            Dim s As String = shape.Text
            Dim b As Integer = Math.Min(Begin, s.Length), e As Integer = Math.Min(Math.Max([End], b), s.Length)
            shape.setTextKeepFields(s.Substring(0, b) & value & s.Substring(e))
            [End] = b + value.Length
        End Sub

        ' A field showing the value of the formula (a cell such as Prop.ShelfID).
        Public Sub AddCustomFieldU(ByVal Formula As String, ByVal Format As Short)
            ' The Format code is ignored and the field's text is the cell's value at this moment;
            ' later changes to the cell do not update it as a Visio field would.
            Dim strValue As String = shape.CellsU(Formula & ".Value").ResultStr("")
            shape.Fields.Add("=" & Formula)
            replaceRange(strValue)
        End Sub

        Public WriteOnly Property CharProps(ByVal CellIndex As Short) As Short
            Set(ByVal value As Short)
                ' Character formatting is only noted as text for SaveAs; no cell is changed, and
                ' nothing of it can be read back through Characters.
                shape.CharRuns.Add("chars " & Begin & "-" & [End] & ": cell " & CellIndex & " = " & value)
            End Set
        End Property
    End Class

End Namespace
