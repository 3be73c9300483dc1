' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' Report controls: Label, TextBox and Line. Positions and sizes are in inches.

Namespace DataDynamics.ActiveReports

    ''' <summary>Which rows a TextBox summary runs over: its group (None, Group) or the whole report (All).</summary>
    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>What a TextBox shows: its value (None), the sum of its DataField (SubTotal) or the page number (PageCount).</summary>
    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    ''' <summary>Base of every report control.</summary>
    Public Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        ''' <summary>Read when the section is drawn, so code may change it before or during the run.</summary>
        Public Property Visible As Boolean = True
        ''' <summary>Field whose value the engine copies into Text before the section's Format event.</summary>
        Public Property DataField As String = ""
        Public Property Text As String = ""
        Public Property Alignment As TextAlignment = TextAlignment.Left
        ''' <summary>Font size in points.</summary>
        Public Property FontSize As Single = 8.0F
        Public Property FontBold As Boolean

        Public Overrides Function ToString() As String
            Return Me.GetType().Name & " " & Name & ": " & Text
        End Function
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
        Public Property SummaryType As SummaryType = SummaryType.None
        ''' <summary>VB Format string applied to numeric values (e.g. "#,##0").</summary>
        Public Property OutputFormat As String = ""
    End Class

    ''' <summary>A straight line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
    End Class

End Namespace
