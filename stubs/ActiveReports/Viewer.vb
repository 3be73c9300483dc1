' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' Viewer: shows one page of a Document at a time in a scrollable panel, with 前頁 / 次頁 buttons,
' an "n / N" label and the PageUp / PageDown keys.

Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>
    ''' This stub only pages through the document one page at a time, at a fixed 100 dpi. The
    ''' ActiveReports Viewer also has a toolbar with zoom, print and find, which this stub lacks.
    ''' </summary>
    Public Class Viewer
        Inherits UserControl

        Private ReadOnly mBar As New Panel()
        Private ReadOnly mPrev As New Button()
        Private ReadOnly mNext As New Button()
        Private ReadOnly mInfo As New System.Windows.Forms.Label()
        Private ReadOnly mScroll As New Panel()
        Private ReadOnly mPic As New PageCanvas()
        Private mDoc As Global.DataDynamics.ActiveReports.Document.Document
        Private mIndex As Integer

        Public Sub New()
            mPrev.Text = "前頁"
            mPrev.SetBounds(4, 4, 70, 26)
            mNext.Text = "次頁"
            mNext.SetBounds(78, 4, 70, 26)
            mInfo.SetBounds(156, 8, 120, 20)
            mInfo.Text = "0 / 0"
            mBar.Dock = DockStyle.Top
            mBar.Height = 34
            mBar.Controls.AddRange(New Control() {mPrev, mNext, mInfo})
            mScroll.Dock = DockStyle.Fill
            mScroll.AutoScroll = True
            mScroll.BackColor = Color.Gray
            mScroll.Controls.Add(mPic)
            Controls.Add(mScroll)
            Controls.Add(mBar)
            AddHandler mPrev.Click, Sub() ShowPage(mIndex - 1)
            AddHandler mNext.Click, Sub() ShowPage(mIndex + 1)
            ShowPage(0)
        End Sub

        ''' <summary>The document shown; setting it shows its first page.</summary>
        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mDoc
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Document.Document)
                mDoc = value
                ShowPage(0)
            End Set
        End Property

        ''' <summary>0-based index of the page shown.</summary>
        Public Sub ShowPage(index As Integer)
            Dim count = If(mDoc Is Nothing, 0, mDoc.Pages.Count)
            Dim old = mPic.Image
            If count = 0 Then
                mIndex = 0
                mPic.Image = Nothing
                mInfo.Text = "0 / 0"
            Else
                mIndex = Math.Max(0, Math.Min(count - 1, index))
                mPic.Image = mDoc.GetPageImage(mIndex)
                mInfo.Text = (mIndex + 1).ToString() & " / " & count.ToString()
                mScroll.AutoScrollPosition = New Point(0, 0)
            End If
            If old IsNot Nothing AndAlso old IsNot mPic.Image Then old.Dispose()
            mPrev.Enabled = mIndex > 0
            mNext.Enabled = mIndex < count - 1
        End Sub

        ''' <summary>Draws the page bitmap at its own size (the scroll panel scrolls it).</summary>
        Private Class PageCanvas
            Inherits Control
            Private mImage As Image

            Public Sub New()
                SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
                BackColor = Color.White
            End Sub

            Public Property Image As Image
                Get
                    Return mImage
                End Get
                Set(value As Image)
                    mImage = value
                    Size = If(value Is Nothing, Size.Empty, value.Size)
                    Invalidate()
                End Set
            End Property

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                If mImage IsNot Nothing Then e.Graphics.DrawImage(mImage, 0, 0, mImage.Width, mImage.Height)
            End Sub
        End Class

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageUp
                    ShowPage(mIndex - 1)
                    Return True
                Case Keys.PageDown
                    ShowPage(mIndex + 1)
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace
