' Stand-in for the Telerik WinForms control library, written for this program, on System.Windows.Forms.
' A wizard that shows its Pages one at a time: a header with the page's Title, the page's
' ContentArea panel, and the Help, Back, Next (Finish on the completion page) and Cancel buttons.
Namespace Telerik.WinControls.UI

    Public Enum WizardMode
        Aero
    End Enum

    ' A page is the panel given as ContentArea; the panel itself is one of the wizard's Controls.
    Public Class WizardPage
        Public Property ContentArea As Panel
        Public Property Header As String = ""
        Public Property Title As String = ""
        Public Property Name As String = ""
        Public Property Visibility As ElementVisibility
        Public Property HeaderVisibility As ElementVisibility
    End Class

    Public Class WizardWelcomePage
        Inherits WizardPage
    End Class

    Public Class WizardCompletionPage
        Inherits WizardPage
    End Class

    Public Class WizardCancelEventArgs
        Inherits CancelEventArgs
    End Class

    Public Class SelectedPageChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class RadWizard
        Inherits Control
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 41, ButtonsHeight As Integer = 48, WelcomeWidth As Integer = 165
        Private ReadOnly FinishButton As New Button With {.Text = "Finish"}
        Private ReadOnly CancelButton As New Button With {.Text = "Cancel"}
        Private ReadOnly HelpButton As New Button With {.Text = "Help"}
        Private Index As Integer = -1

        ' Raised while SelectedPage is still the page being left; e.Cancel = True stays on it.
        Public Event [Next] As EventHandler(Of WizardCancelEventArgs)
        Public Event SelectedPageChanged As EventHandler(Of SelectedPageChangedEventArgs)
        Public Event Cancel As EventHandler
        Public Event Finish As EventHandler
        Public Event Help As EventHandler

        Public ReadOnly Property Pages As New List(Of WizardPage)
        Public Property WelcomePage As WizardWelcomePage
        Public Property CompletionPage As WizardCompletionPage
        Public Property Mode As WizardMode
        Public Property HideCompletionImage As Boolean
        Public Property PageHeaderIcon As Image
        Public Property WelcomeImage As Image
        Public ReadOnly Property BackButton As New Button With {.Text = "Back"}
        Public ReadOnly Property NextButton As New Button With {.Text = "Next"}

        Public Sub New()
            ResizeRedraw = True
            Controls.AddRange({HelpButton, BackButton, NextButton, FinishButton, CancelButton})
            AddHandler BackButton.Click, Sub() If Index > 0 Then ShowPage(Index - 1, True)
            AddHandler NextButton.Click, AddressOf GoNext
            AddHandler FinishButton.Click, Sub() RaiseEvent Finish(Me, EventArgs.Empty)
            AddHandler CancelButton.Click, Sub() RaiseEvent Cancel(Me, EventArgs.Empty)
            AddHandler HelpButton.Click, Sub() RaiseEvent Help(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property SelectedPage As WizardPage
            Get
                Return If(Index >= 0, Pages(Index), Nothing)
            End Get
        End Property

        Private Sub GoNext()
            Dim e As New WizardCancelEventArgs
            RaiseEvent [Next](Me, e)
            If Not e.Cancel AndAlso Index < Pages.Count - 1 Then ShowPage(Index + 1, True)
        End Sub

        ' Shows the page at NewIndex and hides the other pages' panels.
        Private Sub ShowPage(NewIndex As Integer, RaiseChanged As Boolean)
            Index = NewIndex
            For Each Page In Pages
                If Page.ContentArea IsNot Nothing Then Page.ContentArea.Visible = Page Is SelectedPage
            Next
            BackButton.Enabled = Index > 0
            NextButton.Visible = SelectedPage IsNot CompletionPage
            FinishButton.Visible = Not NextButton.Visible
            PerformLayout()
            Invalidate()
            If RaiseChanged Then RaiseEvent SelectedPageChanged(Me, New SelectedPageChangedEventArgs)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ' The first page shows once the designer has added the pages.
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If Pages.Count > 0 Then ShowPage(0, False)
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            For Each Page In Pages
                Dim Left = If(Page Is WelcomePage, WelcomeWidth, 0)
                Page.ContentArea?.SetBounds(Left, HeaderHeight, Width - Left, Height - HeaderHeight - ButtonsHeight)
            Next
            Dim Top = Height - ButtonsHeight + 12
            HelpButton.SetBounds(12, Top, 75, 23)
            BackButton.SetBounds(Width - 249, Top, 75, 23)
            NextButton.SetBounds(Width - 168, Top, 75, 23)
            FinishButton.SetBounds(Width - 168, Top, 75, 23)
            CancelButton.SetBounds(Width - 87, Top, 75, 23)
        End Sub

        ' The header (icon and Title) and, on the welcome page, the WelcomeImage left of the panel.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim Page = SelectedPage
            If Page Is Nothing Then Return
            e.Graphics.FillRectangle(Brushes.White, 0, 0, Width, HeaderHeight)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, HeaderHeight - 1, Width, HeaderHeight - 1)
            If PageHeaderIcon IsNot Nothing Then e.Graphics.DrawImage(PageHeaderIcon, 8, 8, 24, 24)
            Using TitleFont As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, Page.Title, TitleFont, New Point(40, 13), ForeColor)
            End Using
            If Page Is WelcomePage AndAlso WelcomeImage IsNot Nothing Then
                e.Graphics.DrawImage(WelcomeImage, 0, HeaderHeight, WelcomeWidth, Height - HeaderHeight - ButtonsHeight)
            End If
        End Sub

    End Class

End Namespace
