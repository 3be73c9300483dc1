' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' ActiveReport: loads a layout, runs an unbound report (DataInitialize, then FetchData per row
' until EOF) and lays the formatted sections out on pages of a Document.
Imports Row = System.Collections.Generic.Dictionary(Of String, Object)

Namespace DataDynamics.ActiveReports

    Public Class Field
        Public Property Name As String = ""
        Public Property Value As Object
    End Class

    ''' <summary>The report's fields. A name must be added before Fields(name) is used.</summary>
    Public Class FieldCollection
        Private ReadOnly mList As New List(Of Field)

        Public Function Add(name As String) As Field
            Dim f = Find(name)
            If f Is Nothing Then
                f = New Field With {.Name = name}
                mList.Add(f)
            End If
            Return f
        End Function

        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Dim f = Find(name)
                If f Is Nothing Then Throw New ArgumentException("Field " & name & " was not added to the report.")
                Return f
            End Get
        End Property

        Private Function Find(name As String) As Field
            Return mList.FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A copy of every field's current value, keyed by name.</summary>
        Friend Function Snapshot() As Row
            Dim d As New Row(StringComparer.OrdinalIgnoreCase)
            For Each f In mList
                d(f.Name) = f.Value
            Next
            Return d
        End Function
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>The FetchData handler sets True when there is no further row.</summary>
            Public Property EOF As Boolean
        End Class

        Public Event DataInitialize(sender As Object, e As EventArgs)
        Public Event FetchData(sender As Object, eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As SectionCollection = New SectionCollection()
        Public ReadOnly Property Fields As FieldCollection = New FieldCollection()
        ''' <summary>Page size and the margin on every side, in inches (from the layout).</summary>
        Public Property PageWidth As Single = 8.27F
        Public Property PageHeight As Single = 11.69F
        ''' <summary>
        ''' ActiveReports keeps four separate margins in PageSettings.Margins; this stub has one
        ''' value, used for the left, right, top and bottom edges alike.
        ''' </summary>
        Public Property PageMargin As Single = 0.4F

        Private mDoc As New Global.DataDynamics.ActiveReports.Document.Document()

        ''' <summary>The pages of the last Run.</summary>
        Public ReadOnly Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mDoc
            End Get
        End Property

#Region "Layout"
        ' Layout format (plain XML; sizes in inches, numbers with "." as decimal point):
        '   <Report PageWidth="16.54" PageHeight="11.69" Margin="0.3">
        '     <Section Type="ReportHeader|PageHeader|GroupHeader|Detail|GroupFooter|PageFooter|ReportFooter"
        '              Name="..." Height="0.5" [Visible="False"] [BackColor="#RRGGBB" or a colour name]
        '              GroupHeader only: [DataField="KEY"] [NewPage="Before"] [Repeat="True"]>
        '       <Label|TextBox|Line Name="..." Left="0" Top="0" Width="1" Height="0.2"
        '              [Text="..."] [DataField="..."] [Visible="False"] [Align="Left|Center|Right"]
        '              [FontSize="8"] [Bold="True"]
        '              TextBox only: [OutputFormat="#,##0"] [SummaryType="None|SubTotal|PageCount"]
        '                            [SummaryRunning="None|Group|All"] />
        '     </Section> ...
        '   </Report>
        ' Sections and controls keep their document order (Controls(i) is the i-th child element).
        ' Group headers nest in layout order (the first is the outermost); group footers pair with
        ' them in reverse order (the first footer closes the innermost group).

        ''' <summary>Reads the layout from the embedded resource resourceName of t's assembly.</summary>
        Public Sub LoadLayout(t As Type, resourceName As String)
            Dim asm = t.Assembly
            Dim s = asm.GetManifestResourceStream(resourceName)
            If s Is Nothing Then
                ' Fall back to any resource whose name ends with the file part ("RptX.rpx").
                Dim baseName = Path.GetFileNameWithoutExtension(resourceName)
                Dim tail = baseName.Substring(baseName.LastIndexOf("."c) + 1) & Path.GetExtension(resourceName)
                Dim found = asm.GetManifestResourceNames().FirstOrDefault(Function(n) n.EndsWith(tail, StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then
                    Throw New FileNotFoundException("Layout resource " & resourceName & " not found in " & asm.GetName().Name &
                                                    " (has: " & String.Join(", ", asm.GetManifestResourceNames()) & ").")
                End If
                s = asm.GetManifestResourceStream(found)
            End If
            Using s
                Dim xml As New XmlDocument()
                xml.Load(s)
                LoadLayout(xml)
            End Using
        End Sub

        ''' <summary>Builds the sections and controls from a layout document.</summary>
        Public Sub LoadLayout(xml As XmlDocument)
            ' ActiveReports reads its own rpx schema, with an ActiveReportsLayout root and Control
            ' elements; this stub reads only the simpler format described above.
            Dim root = xml.DocumentElement
            PageWidth = Num(root, "PageWidth", PageWidth)
            PageHeight = Num(root, "PageHeight", PageHeight)
            PageMargin = Num(root, "Margin", PageMargin)
            Sections.Clear()
            For Each se In root.ChildNodes.OfType(Of XmlElement)().Where(Function(x) x.Name = "Section")
                Dim sec As Section
                Select Case se.GetAttribute("Type")
                    Case "ReportHeader" : sec = New ReportHeader()
                    Case "PageHeader" : sec = New PageHeader()
                    Case "GroupHeader"
                        ' The ActiveReports NewPage setting also has After and BeforeAfter; this
                        ' stub acts only on Before, so any other value, BeforeAfter included,
                        ' gives no page break.
                        sec = New GroupHeader() With {
                            .DataField = se.GetAttribute("DataField"),
                            .NewPageBefore = String.Equals(se.GetAttribute("NewPage"), "Before", StringComparison.OrdinalIgnoreCase),
                            .RepeatOnEveryPage = Bool(se, "Repeat", False)}
                    Case "Detail" : sec = New Detail()
                    Case "GroupFooter" : sec = New GroupFooter()
                    Case "PageFooter" : sec = New PageFooter()
                    Case "ReportFooter" : sec = New ReportFooter()
                    Case Else : Throw New InvalidDataException("Unknown section type: " & se.GetAttribute("Type"))
                End Select
                sec.Name = se.GetAttribute("Name")
                sec.Height = Num(se, "Height", 0)
                sec.Visible = Bool(se, "Visible", True)
                If se.GetAttribute("BackColor") <> "" Then sec.BackColor = ColorTranslator.FromHtml(se.GetAttribute("BackColor"))
                For Each ce In se.ChildNodes.OfType(Of XmlElement)()
                    sec.Controls.Add(ReadControl(ce))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function ReadControl(ce As XmlElement) As ARControl
            Dim c As ARControl
            Select Case ce.Name
                Case "Label" : c = New Label()
                Case "Line" : c = New Line()
                Case "TextBox"
                    Dim tb As New TextBox()
                    tb.OutputFormat = ce.GetAttribute("OutputFormat")
                    If ce.HasAttribute("SummaryType") Then tb.SummaryType = CType([Enum].Parse(GetType(SummaryType), ce.GetAttribute("SummaryType"), True), SummaryType)
                    If ce.HasAttribute("SummaryRunning") Then tb.SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), ce.GetAttribute("SummaryRunning"), True), SummaryRunning)
                    c = tb
                Case Else : Throw New InvalidDataException("Unknown control type: " & ce.Name)
            End Select
            c.Name = ce.GetAttribute("Name")
            c.Left = Num(ce, "Left", 0)
            c.Top = Num(ce, "Top", 0)
            c.Width = Num(ce, "Width", 0)
            c.Height = Num(ce, "Height", 0)
            c.Text = ce.GetAttribute("Text")
            c.DataField = ce.GetAttribute("DataField")
            c.Visible = Bool(ce, "Visible", True)
            c.FontSize = Num(ce, "FontSize", 8)
            c.FontBold = Bool(ce, "Bold", False)
            If ce.HasAttribute("Align") Then c.Alignment = CType([Enum].Parse(GetType(TextAlignment), ce.GetAttribute("Align"), True), TextAlignment)
            Return c
        End Function

        Private Shared Function Num(e As XmlElement, name As String, def As Single) As Single
            If Not e.HasAttribute(name) Then Return def
            Return Single.Parse(e.GetAttribute(name), CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Bool(e As XmlElement, name As String, def As Boolean) As Boolean
            If Not e.HasAttribute(name) Then Return def
            Return String.Equals(e.GetAttribute(name), "True", StringComparison.OrdinalIgnoreCase)
        End Function
#End Region

#Region "Run"
        Private mHeaders As List(Of GroupHeader)
        Private mFooters As List(Of GroupFooter)
        Private mGroupRows As List(Of List(Of Row))   ' rows of the open group at each level
        Private mKeys As String()
        Private mHeaderDrawn As Boolean()
        Private mOpen As Integer                      ' levels 0 .. mOpen-1 are open
        Private mAllRows As List(Of Row)
        Private mLastRow As Row
        Private mPage As Global.DataDynamics.ActiveReports.Document.Page
        Private mY As Single                          ' next free height on the page, from the top margin
        Private mPageHasBody As Boolean
        Private mGroupStartPage As Integer

        ''' <summary>Runs the report: DataInitialize once, FetchData until EOF, and lays out the pages in Document.</summary>
        Public Sub Run()
            mDoc = New Global.DataDynamics.ActiveReports.Document.Document()
            mHeaders = Sections.OfType(Of GroupHeader)().ToList()
            mFooters = Sections.OfType(Of GroupFooter)().ToList()
            mGroupRows = mHeaders.Select(Function(h) New List(Of Row)()).ToList()
            mKeys = New String(mHeaders.Count - 1) {}
            mHeaderDrawn = New Boolean(mHeaders.Count - 1) {}
            mOpen = 0
            mAllRows = New List(Of Row)()
            mPage = Nothing
            mGroupStartPage = 1

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            mLastRow = Fields.Snapshot()
            For Each rh In Sections.OfType(Of ReportHeader)()
                FormatAndPlace(rh, mLastRow, mAllRows)
            Next

            Dim detail = Sections.OfType(Of Detail)().FirstOrDefault()
            Do While FetchDataEvent IsNot Nothing
                Dim e As New FetchEventArgs()
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim row = Fields.Snapshot()
                ' The outermost level whose key changed (every level on the first row).
                Dim change = -1
                For lv = 0 To mHeaders.Count - 1
                    If lv >= mOpen OrElse KeyOf(row, mHeaders(lv).DataField) <> mKeys(lv) Then
                        change = lv
                        Exit For
                    End If
                Next
                If change >= 0 Then
                    CloseGroups(change)
                    For lv = change To mHeaders.Count - 1
                        mKeys(lv) = KeyOf(row, mHeaders(lv).DataField)
                        mGroupRows(lv) = New List(Of Row)()
                        mHeaderDrawn(lv) = False
                    Next
                    mOpen = mHeaders.Count
                End If
                For Each rows In mGroupRows
                    rows.Add(row)
                Next
                mAllRows.Add(row)
                mLastRow = row
                If change >= 0 Then
                    For lv = change To mHeaders.Count - 1
                        FormatAndPlace(mHeaders(lv), row, mGroupRows(lv), lv = 0)
                        mHeaderDrawn(lv) = True
                    Next
                End If
                If detail IsNot Nothing Then FormatAndPlace(detail, row, mAllRows)
            Loop

            CloseGroups(0)
            ' Footers without a matching header close the whole report.
            For k = mHeaders.Count To mFooters.Count - 1
                FormatAndPlace(mFooters(k), mLastRow, mAllRows)
            Next
            For Each rf In Sections.OfType(Of ReportFooter)()
                FormatAndPlace(rf, mLastRow, mAllRows)
            Next
            If mPage Is Nothing AndAlso mDoc.Pages.Count = 0 Then StartPage(False)
            FinishPage()
        End Sub

        ''' <summary>Formats the footers of the open groups from the innermost out to level.</summary>
        Private Sub CloseGroups(level As Integer)
            For lv = mOpen - 1 To level Step -1
                Dim k = mHeaders.Count - 1 - lv
                Dim rows = mGroupRows(lv)
                If k < mFooters.Count AndAlso rows.Count > 0 Then FormatAndPlace(mFooters(k), rows(rows.Count - 1), rows)
                mOpen = lv
            Next
        End Sub

        Private Shared Function KeyOf(row As Row, field As String) As String
            If String.IsNullOrEmpty(field) Then Return ""
            Dim v As Object = Nothing
            If Not row.TryGetValue(field, v) OrElse v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return v.ToString()
        End Function

        Private Sub FormatAndPlace(sec As Section, row As Row, rows As List(Of Row), Optional startsGroup As Boolean = False)
            If Not sec.Visible Then Return
            Bind(sec, row, rows)
            sec.RaiseFormat()
            If Not sec.Visible Then Return
            If mPage Is Nothing Then StartPage(False)
            Dim gh = TryCast(sec, GroupHeader)
            If gh IsNot Nothing AndAlso gh.NewPageBefore AndAlso mPageHasBody Then NewPage()
            If sec.Height > 0 AndAlso mY + sec.Height > BodyBottom() AndAlso mPageHasBody Then NewPage()
            If startsGroup Then mGroupStartPage = mDoc.Pages.Count
            If sec.Height <= 0 Then Return
            Draw(sec, mY)
            mY += sec.Height
            mPageHasBody = True
        End Sub

        ''' <summary>Copies field values (or subtotals over rows) into the section's bound controls.</summary>
        Private Sub Bind(sec As Section, row As Row, rows As List(Of Row))
            For Each c In sec.Controls
                If String.IsNullOrEmpty(c.DataField) Then Continue For
                Dim tb = TryCast(c, TextBox)
                Dim fmt = If(tb Is Nothing, "", tb.OutputFormat)
                If tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.SubTotal Then
                    Dim sum As Decimal = 0
                    For Each r In If(tb.SummaryRunning = SummaryRunning.All, mAllRows, rows)
                        Dim v As Object = Nothing
                        If r.TryGetValue(c.DataField, v) Then sum += ToDecimal(v)
                    Next
                    c.Text = FormatValue(sum, fmt)
                ElseIf row IsNot Nothing AndAlso row.ContainsKey(c.DataField) Then
                    c.Text = FormatValue(row(c.DataField), fmt)
                End If
            Next
        End Sub

        Private Shared Function ToDecimal(v As Object) As Decimal
            If v Is Nothing OrElse IsDBNull(v) Then Return 0
            Try
                If IsNumeric(v) Then Return CDec(v)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            End Try
            Return 0
        End Function

        Private Shared Function FormatValue(v As Object, fmt As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If Not String.IsNullOrEmpty(fmt) AndAlso IsNumeric(v) Then Return Strings.Format(ToDecimal(v), fmt)
            Return v.ToString()
        End Function
#End Region

#Region "Pages"
        Private Function BodyBottom() As Single
            Dim bottom = PageHeight - 2 * PageMargin
            For Each pf In Sections.OfType(Of PageFooter)()
                If pf.Visible AndAlso pf.Height > 0 Then bottom -= pf.Height
            Next
            Return bottom
        End Function

        Private Sub NewPage()
            FinishPage()
            StartPage(True)
        End Sub

        ''' <summary>Starts a page: the page header, then (repeat) the open group headers marked Repeat.</summary>
        Private Sub StartPage(repeat As Boolean)
            mPage = New Global.DataDynamics.ActiveReports.Document.Page(PageWidth, PageHeight)
            mDoc.Pages.Add(mPage)
            mY = 0
            mPageHasBody = False
            For Each ph In Sections.OfType(Of PageHeader)()
                mY += FormatAndDrawAt(ph, mLastRow, mAllRows, mY)
            Next
            If Not repeat Then Return
            For lv = 0 To mOpen - 1
                Dim gh = mHeaders(lv)
                Dim rows = mGroupRows(lv)
                If mHeaderDrawn(lv) AndAlso gh.RepeatOnEveryPage AndAlso rows.Count > 0 Then
                    mY += FormatAndDrawAt(gh, rows(rows.Count - 1), rows, mY)
                End If
            Next
        End Sub

        Private Sub FinishPage()
            If mPage Is Nothing Then Return
            For Each pf In Sections.OfType(Of PageFooter)()
                If pf.Visible AndAlso pf.Height > 0 Then FormatAndDrawAt(pf, mLastRow, mAllRows, BodyBottom())
            Next
            mPage = Nothing
        End Sub

        ''' <summary>Formats a section and draws it at y; returns the height used.</summary>
        Private Function FormatAndDrawAt(sec As Section, row As Row, rows As List(Of Row), y As Single) As Single
            If Not sec.Visible Then Return 0
            Bind(sec, row, rows)
            sec.RaiseFormat()
            If Not sec.Visible OrElse sec.Height <= 0 Then Return 0
            Draw(sec, y)
            Return sec.Height
        End Function

        ''' <summary>Puts what the section shows now on the current page, y inches below the top margin.</summary>
        Private Sub Draw(sec As Section, y As Single)
            Dim x0 = PageMargin
            Dim y0 = PageMargin + y
            If Not sec.BackColor.IsEmpty AndAlso sec.BackColor.A > 0 Then
                mPage.AddFill(x0, y0, PageWidth - 2 * PageMargin, sec.Height, sec.BackColor)
            End If
            For Each c In sec.Controls
                If Not c.Visible Then Continue For
                If TypeOf c Is Line Then
                    mPage.AddLine(x0 + c.Left, y0 + c.Top, x0 + c.Left + c.Width, y0 + c.Top + c.Height)
                    Continue For
                End If
                Dim tb = TryCast(c, TextBox)
                If tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.PageCount Then
                    Dim n = mDoc.Pages.Count
                    If tb.SummaryRunning <> SummaryRunning.All Then n = n - mGroupStartPage + 1
                    tb.Text = FormatValue(n, tb.OutputFormat)
                End If
                mPage.AddText(x0 + c.Left, y0 + c.Top, c.Width, c.Height, c.Text, c.FontSize, c.FontBold, c.Alignment)
            Next
        End Sub
#End Region

    End Class

End Namespace
