' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' Report sections and the collections of sections and controls.

Namespace DataDynamics.ActiveReports

    ''' <summary>The controls of a section, in layout order.</summary>
    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ARControl)
    End Class

    ''' <summary>A band of the report. Height is in inches; BackColor Color.Empty draws no band.</summary>
    Public Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Controls As ControlCollection = New ControlCollection()

        ''' <summary>Raised after the bound controls took their values and before the section is drawn.</summary>
        Public Event Format(sender As Object, e As EventArgs)

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Public Overrides Function ToString() As String
            Return Me.GetType().Name & " " & Name
        End Function
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        ''' <summary>A new group starts whenever this field's value changes.</summary>
        Public Property DataField As String = ""
        ''' <summary>The header starts a new page unless the page is still empty.</summary>
        Public Property NewPageBefore As Boolean
        ''' <summary>The header is drawn again at the top of every page its group runs onto.</summary>
        Public Property RepeatOnEveryPage As Boolean
    End Class

    Public Class Detail
        Inherits Section
        Public ReadOnly Property Bookmarks As List(Of String) = New List(Of String)()

        Public Sub AddBookmark(text As String)
            Bookmarks.Add(text)
        End Sub
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    ''' <summary>The sections of a report in layout order, found by name or index.</summary>
    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Section)

        Default Public Overloads ReadOnly Property Item(name As String) As Section
            Get
                Dim s = Me.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                If s Is Nothing Then Throw New ArgumentException("No section named " & name & " in the layout.")
                Return s
            End Get
        End Property
    End Class

End Namespace
