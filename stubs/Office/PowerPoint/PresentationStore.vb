' Part of the PowerPoint stand-in: the file format of a saved presentation, a plain XML of the
' in-memory model (<presentation>: properties, tags, custom XML parts, slides with their tags and
' shapes; a shape's text, fill, line, table cells, picture file, group members and chart data).
' Also used to copy shapes (Shape.Copy / Shapes.Paste) and slides (Duplicate).
Imports System.Globalization
Imports Microsoft.Office.Core

Friend Module PresentationStore
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Function ToXml(ByVal pres As Presentation) As XDocument
        ' PageSetup.FirstSlideNumber is not written, so a reopened presentation starts again from
        ' the default of 1, where PowerPoint's file keeps it.
        Dim root As New XElement("presentation",
            New XAttribute("slideWidth", pres.PageSetup.SlideWidth.ToString(Inv)),
            New XAttribute("slideHeight", pres.PageSetup.SlideHeight.ToString(Inv)),
            New XAttribute("nextSlideId", pres.NextSlideId),
            PropertiesToXml("builtInProperties", pres.BuiltInDocumentProperties),
            PropertiesToXml("customProperties", pres.CustomDocumentProperties),
            TagsToXml(pres.Tags),
            New XElement("customXmlParts", From p As CustomXMLPart In pres.CustomXMLParts
                                           Select New XElement("part", New XAttribute("builtIn", p.BuiltIn), New XCData(p.XML))),
            New XElement("slides", From s As Slide In pres.Slides Select SlideToXml(s)))
        Return New XDocument(root)
    End Function

    Sub Load(ByVal pres As Presentation, ByVal root As XElement)
        If root.Name.LocalName <> "presentation" Then Throw New FormatException("Not a presentation file.")
        pres.PageSetup.SlideWidth = Single.Parse(root.@slideWidth, Inv)
        pres.PageSetup.SlideHeight = Single.Parse(root.@slideHeight, Inv)
        For Each p As DocumentProperty In pres.BuiltInDocumentProperties
            p.Delete()
        Next
        LoadProperties(pres.BuiltInDocumentProperties, root.Element("builtInProperties"))
        LoadProperties(pres.CustomDocumentProperties, root.Element("customProperties"))
        LoadTags(pres.Tags, root)
        For Each part In root.Element("customXmlParts").Elements("part")
            pres.CustomXMLParts.Add(part.Value).BuiltIn = CBool(part.@builtIn)
        Next
        For Each el In root.Element("slides").Elements("slide")
            Dim sld = pres.Slides.Insert(pres.Slides.Count + 1, CType(Integer.Parse(el.@layout), PpSlideLayout), Integer.Parse(el.@id))
            FillSlide(sld, el)
        Next
        pres.NextSlideId = Math.Max(pres.NextSlideId, Integer.Parse(root.@nextSlideId))
    End Sub

    Private Function PropertiesToXml(ByVal name As String, ByVal props As DocumentProperties) As XElement
        Return New XElement(name, From p As DocumentProperty In props
                                  Select New XElement("property", New XAttribute("name", p.Name), New XAttribute("type", CInt(p.Type)),
                                                      New XAttribute("value", ValueToString(p.Value))))
    End Function

    Private Sub LoadProperties(ByVal props As DocumentProperties, ByVal el As XElement)
        If el Is Nothing Then Return
        For Each p In el.Elements("property")
            Dim type = CType(Integer.Parse(p.@type), MsoDocProperties)
            Dim text = p.@value
            Dim value As Object = text
            Select Case type
                Case MsoDocProperties.msoPropertyTypeNumber : value = Integer.Parse(text, Inv)
                Case MsoDocProperties.msoPropertyTypeFloat : value = Double.Parse(text, Inv)
                Case MsoDocProperties.msoPropertyTypeBoolean : value = Boolean.Parse(text)
                Case MsoDocProperties.msoPropertyTypeDate : value = DateTime.Parse(text, Inv)
            End Select
            props.Add(p.@name, False, type, value)
        Next
    End Sub

    Private Function ValueToString(ByVal value As Object) As String
        If value Is Nothing Then Return String.Empty
        If TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(Nothing, Inv)
        Return value.ToString()
    End Function

    Private Function TagsToXml(ByVal tags As Tags) As XElement
        Return New XElement("tags", From i In Enumerable.Range(1, tags.Count)
                                    Select New XElement("tag", New XAttribute("name", tags.Name(i)), New XAttribute("value", tags.Value(i))))
    End Function

    Private Sub LoadTags(ByVal tags As Tags, ByVal owner As XElement)
        Dim el = owner.Element("tags")
        If el Is Nothing Then Return
        For Each t In el.Elements("tag")
            tags.Add(t.@name, t.@value)
        Next
    End Sub

    Function SlideToXml(ByVal sld As Slide) As XElement
        ' Of the transition only AdvanceOnClick is stored, so AdvanceOnTime, AdvanceTime and
        ' Hidden return to their defaults on Open and on Duplicate, where PowerPoint keeps them.
        Return New XElement("slide", New XAttribute("id", sld.SlideID), New XAttribute("name", sld.Name), New XAttribute("layout", CInt(sld.Layout)),
                            New XAttribute("advanceOnClick", CInt(sld.SlideShowTransition.AdvanceOnClick)),
                            TagsToXml(sld.Tags),
                            New XElement("shapes", From sh As Shape In sld.Shapes Select ShapeToXml(sh)))
    End Function

    Sub FillSlide(ByVal sld As Slide, ByVal el As XElement)
        sld.Name = el.@name
        If el.@advanceOnClick IsNot Nothing Then sld.SlideShowTransition.AdvanceOnClick = CType(Integer.Parse(el.@advanceOnClick), MsoTriState)
        LoadTags(sld.Tags, el)
        For Each s In el.Element("shapes").Elements("shape")
            ShapeFromXml(sld.Shapes, s, True)
        Next
    End Sub

    Private Function F(ByVal value As Single) As String
        Return value.ToString(Inv)
    End Function

    Function ShapeToXml(ByVal sh As Shape) As XElement
        Dim el As New XElement("shape",
            New XAttribute("type", CInt(sh.Type)), New XAttribute("id", sh.Id), New XAttribute("name", sh.Name),
            New XAttribute("left", F(sh.Left)), New XAttribute("top", F(sh.Top)), New XAttribute("width", F(sh.Width)), New XAttribute("height", F(sh.Height)),
            New XAttribute("rotation", F(sh.Rotation)), New XAttribute("visible", CInt(sh.Visible)), New XAttribute("autoShapeType", CInt(sh.AutoShapeType)),
            New XAttribute("altText", sh.AlternativeText),
            New XElement("fill", New XAttribute("visible", CInt(sh.Fill.Visible)), New XAttribute("fore", sh.Fill.ForeColor.RGB),
                         New XAttribute("back", sh.Fill.BackColor.RGB), New XAttribute("transparency", F(sh.Fill.Transparency))),
            New XElement("line", New XAttribute("visible", CInt(sh.Line.Visible)), New XAttribute("fore", sh.Line.ForeColor.RGB), New XAttribute("weight", F(sh.Line.Weight))),
            TagsToXml(sh.Tags))
        If sh.PlaceholderType.HasValue Then el.Add(New XAttribute("placeholder", CInt(sh.PlaceholderType.Value)))
        ' Only the picture's source path and original size are stored, where PowerPoint embeds the
        ' image itself in the saved file.
        If sh.PictureFile IsNot Nothing Then el.Add(New XElement("picture", New XAttribute("file", sh.PictureFile),
                                                               New XAttribute("width", F(sh.OriginalWidth)), New XAttribute("height", F(sh.OriginalHeight))))
        If sh.HasTextFrame = MsoTriState.msoTrue AndAlso sh.HasText Then el.Add(TextToXml(sh.TextFrame))
        If sh.HasTable = MsoTriState.msoTrue Then
            Dim t = sh.Table
            el.Add(New XElement("table",
                New XElement("columns", From i In Enumerable.Range(1, t.Columns.Count) Select New XElement("column", New XAttribute("width", F(t.Columns(i).Width)))),
                From r In Enumerable.Range(1, t.Rows.Count)
                Select New XElement("row", New XAttribute("height", F(t.Rows(r).Height)),
                                    From c In Enumerable.Range(1, t.Columns.Count) Select CellToXml(t.Cell(r, c)))))
        End If
        If sh.HasChart = MsoTriState.msoTrue Then el.Add(ChartToXml(sh.Chart))
        If sh.Type = MsoShapeType.msoGroup Then el.Add(New XElement("members", From m In sh.GroupList Select ShapeToXml(m)))
        Return el
    End Function

    Private Function CellToXml(ByVal cell As Cell) As XElement
        Dim el As New XElement("cell", New XElement("fill", New XAttribute("visible", CInt(cell.Shape.Fill.Visible)), New XAttribute("fore", cell.Shape.Fill.ForeColor.RGB),
                                                   New XAttribute("transparency", F(cell.Shape.Fill.Transparency))))
        If cell.Shape.HasText Then el.Add(TextToXml(cell.Shape.TextFrame))
        Return el
    End Function

    ''' <summary>
    ''' Only frame-wide font and paragraph settings are written, where PowerPoint saves formatting
    ''' for each run and paragraph of the text.
    ''' </summary>
    Private Function TextToXml(ByVal tf As TextFrame) As XElement
        Dim font = tf.Font, para = tf.ParagraphFormat
        Return New XElement("text", New XAttribute("autoSize", CInt(tf.AutoSize)), New XAttribute("wordWrap", CInt(tf.WordWrap)),
            New XAttribute("vAnchor", CInt(tf.VerticalAnchor)), New XAttribute("hAnchor", CInt(tf.HorizontalAnchor)),
            New XElement("font", New XAttribute("name", font.Name), New XAttribute("size", F(font.Size)), New XAttribute("bold", CInt(font.Bold)),
                         New XAttribute("italic", CInt(font.Italic)), New XAttribute("color", font.Color.RGB)),
            New XElement("paragraph", New XAttribute("alignment", CInt(para.Alignment)), New XAttribute("spaceBefore", F(para.SpaceBefore)),
                         New XAttribute("spaceAfter", F(para.SpaceAfter)), New XAttribute("spaceWithin", F(para.SpaceWithin)),
                         New XAttribute("bullet", CInt(para.Bullet.Visible)), New XAttribute("bulletType", CInt(para.Bullet.Type)),
                         New XAttribute("bulletStyle", CInt(para.Bullet.Style)), New XAttribute("bulletStart", para.Bullet.StartValue)),
            New XElement("value", tf.Text.Replace(vbCr, vbLf)))
    End Function

    Private Sub LoadText(ByVal tf As TextFrame, ByVal el As XElement)
        If el Is Nothing Then Return
        Dim font = el.Element("font"), para = el.Element("paragraph")
        tf.Font.Name = font.@name
        tf.Font.Size = Single.Parse(font.@size, Inv)
        tf.Font.Bold = CType(Integer.Parse(font.@bold), MsoTriState)
        tf.Font.Italic = CType(Integer.Parse(font.@italic), MsoTriState)
        tf.Font.Color.RGB = Integer.Parse(font.@color)
        tf.ParagraphFormat.Alignment = CType(Integer.Parse(para.@alignment), PpParagraphAlignment)
        tf.ParagraphFormat.SpaceBefore = Single.Parse(para.@spaceBefore, Inv)
        tf.ParagraphFormat.SpaceAfter = Single.Parse(para.@spaceAfter, Inv)
        tf.ParagraphFormat.SpaceWithin = Single.Parse(para.@spaceWithin, Inv)
        tf.ParagraphFormat.Bullet.Visible = CType(Integer.Parse(para.@bullet), MsoTriState)
        tf.ParagraphFormat.Bullet.Type = CType(Integer.Parse(para.@bulletType), PpBulletType)
        tf.ParagraphFormat.Bullet.Style = CType(Integer.Parse(para.@bulletStyle), PpNumberedBulletStyle)
        tf.ParagraphFormat.Bullet.StartValue = Integer.Parse(para.@bulletStart)
        tf.WordWrap = CType(Integer.Parse(el.@wordWrap), MsoTriState)
        tf.VerticalAnchor = CType(Integer.Parse(el.@vAnchor), MsoVerticalAnchor)
        tf.HorizontalAnchor = CType(Integer.Parse(el.@hAnchor), MsoHorizontalAnchor)
        tf.AutoSize = PpAutoSize.ppAutoSizeNone
        tf.Text = el.Element("value").Value.Replace(vbLf, vbCr)
        tf.AutoSize = CType(Integer.Parse(el.@autoSize), PpAutoSize)
    End Sub

    Private Sub LoadFill(ByVal fill As FillFormat, ByVal el As XElement)
        fill.Visible = CType(Integer.Parse(el.@visible), MsoTriState)
        fill.ForeColor.RGB = Integer.Parse(el.@fore)
        If el.@back IsNot Nothing Then fill.BackColor.RGB = Integer.Parse(el.@back)
        fill.Transparency = Single.Parse(el.@transparency, Inv)
    End Sub

    ''' <summary>The chart: type, source range and the used cells of its data sheet.</summary>
    Private Function ChartToXml(ByVal chart As Chart) As XElement
        Dim ws = chart.ChartData.Sheet
        Dim cells As New XElement("cells")
        Dim emptyRows = 0
        Dim lastRow = Math.Max(chart.SourceRange(2), 1)
        Dim lastCol = Math.Max(chart.SourceRange(3), 4)
        Dim r = 1
        ' the source range, then on down while rows hold anything (three empty rows end it)
        While r <= lastRow OrElse emptyRows < 3
            Dim any = False
            ' Only columns 1 to lastCol + 4 are scanned, at least 8: with SourceRange(3) = 2,
            ' lastCol = Max(2, 4) = 4, so columns 1 to 8. PowerPoint instead keeps the chart's
            ' whole embedded workbook. Strings are stored as kind s, and other values as kind n,
            ' which LoadChart reads back as Double.
            For c = 1 To lastCol + 4
                Dim v = ws.Cells(r, c).Value
                If v IsNot Nothing AndAlso Not (TypeOf v Is String AndAlso CStr(v) = "") Then
                    any = True
                    cells.Add(New XElement("c", New XAttribute("r", r), New XAttribute("col", c),
                                           New XAttribute("kind", If(TypeOf v Is String, "s", "n")), New XAttribute("v", ValueToString(v))))
                End If
            Next
            emptyRows = If(any, 0, emptyRows + 1)
            r += 1
        End While
        Return New XElement("chart", New XAttribute("type", CInt(chart.ChartType)), New XAttribute("plotBy", CInt(chart.PlotBy)),
                            New XAttribute("source", String.Join(",", chart.SourceRange)), New XAttribute("hasLegend", chart.HasLegend), cells)
    End Function

    Private Sub LoadChart(ByVal chart As Chart, ByVal el As XElement)
        chart.PlotBy = CType(Integer.Parse(el.@plotBy), XlRowCol)
        chart.SourceRange = el.@source.Split(","c).Select(Function(x) Integer.Parse(x)).ToArray()
        chart.HasLegend = Boolean.Parse(el.@hasLegend)
        Dim ws = chart.ChartData.Sheet
        For Each c In el.Element("cells").Elements("c")
            ws.Cells(Integer.Parse(c.@r), Integer.Parse(c.@col)).Value = If(c.@kind = "n", CObj(Double.Parse(c.@v, Inv)), c.@v)
        Next
    End Sub

    ''' <summary>Adds the shape described by el to the slide's shapes (keeping its ID when asked and free).</summary>
    Function ShapeFromXml(ByVal shapes As Shapes, ByVal el As XElement, ByVal keepId As Boolean) As Shape
        Dim type = CType(Integer.Parse(el.@type), MsoShapeType)
        Dim id = Integer.Parse(el.@id)
        If Not keepId OrElse shapes.List.Any(Function(s) s.Id = id) Then id = 0
        Dim sh = shapes.NewShape(type, "Shape", Single.Parse(el.@left, Inv), Single.Parse(el.@top, Inv), Single.Parse(el.@width, Inv), Single.Parse(el.@height, Inv), id)
        sh.Name = el.@name
        sh.Rotation = Single.Parse(el.@rotation, Inv)
        sh.Visible = CType(Integer.Parse(el.@visible), MsoTriState)
        sh.AutoShapeType = CType(Integer.Parse(el.@autoShapeType), MsoAutoShapeType)
        sh.AlternativeText = el.@altText
        LoadFill(sh.Fill, el.Element("fill"))
        Dim line = el.Element("line")
        sh.Line.Visible = CType(Integer.Parse(line.@visible), MsoTriState)
        sh.Line.ForeColor.RGB = Integer.Parse(line.@fore)
        sh.Line.Weight = Single.Parse(line.@weight, Inv)
        LoadTags(sh.Tags, el)
        If el.@placeholder IsNot Nothing Then sh.PlaceholderType = CType(Integer.Parse(el.@placeholder), PpPlaceholderType)
        Dim pic = el.Element("picture")
        If pic IsNot Nothing Then
            sh.PictureFile = pic.@file
            sh.OriginalWidth = Single.Parse(pic.@width, Inv)
            sh.OriginalHeight = Single.Parse(pic.@height, Inv)
        End If
        If sh.HasTextFrame = MsoTriState.msoTrue Then LoadText(sh.TextFrame, el.Element("text"))
        Dim tableEl = el.Element("table")
        If tableEl IsNot Nothing Then
            Dim rows = tableEl.Elements("row").ToList()
            Dim widths = tableEl.Element("columns").Elements("column").Select(Function(c) Single.Parse(c.@width, Inv)).ToList()
            Dim t As New Table(sh, rows.Count, widths.Count)
            sh.SetTable(t)
            For c = 1 To widths.Count
                t.Columns.Widths(c - 1) = widths(c - 1)
            Next
            For r = 1 To rows.Count
                t.Rows.Heights(r - 1) = Single.Parse(rows(r - 1).@height, Inv)
                Dim cellEls = rows(r - 1).Elements("cell").ToList()
                For c = 1 To widths.Count
                    LoadFill(t.Cell(r, c).Shape.Fill, cellEls(c - 1).Element("fill"))
                    LoadText(t.Cell(r, c).Shape.TextFrame, cellEls(c - 1).Element("text"))
                Next
            Next
            t.Relayout()
        End If
        Dim chartEl = el.Element("chart")
        If chartEl IsNot Nothing Then
            Dim chart As New Chart(sh, CType(Integer.Parse(chartEl.@type), XlChartType), False)
            sh.SetChart(chart)
            LoadChart(chart, chartEl)
        End If
        Dim members = el.Element("members")
        If members IsNot Nothing Then
            For Each m In members.Elements("shape")
                Dim member = ShapeFromXml(shapes, m, keepId)
                shapes.List.Remove(member)
                member.ParentGroup = sh
                sh.GroupList.Add(member)
            Next
        End If
        Return sh
    End Function
End Module
