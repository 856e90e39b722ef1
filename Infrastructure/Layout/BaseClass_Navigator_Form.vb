Namespace Layout
    ''' <summary>
    ''' Base of the record screens: a header showing HeaderText, the navigator bar below it, the
    ''' modified date and user labels, and a hidden text box that takes the focus. Edit enters
    ''' edit mode where _canEdit; SetSecurity enables Edit and leaves edit mode when the current
    ''' item changed. The screens are hosted inside the shell (TopLevel False), so it has no border.
    ''' </summary>
    Public Class BaseClass_Navigator_Form
        Inherits Form

#Region " Fields "
        ''' <summary>The navigator bar (the same object as NavigatorControl).</summary>
        Protected baseNavigatorUserControl As NavigatorUserControl
        ''' <summary>Text box off the visible area that only takes the focus.</summary>
        Protected txtFocus As TextBox
        ''' <summary>Shows when the current item was last modified (bound by the screen).</summary>
        Protected lblmodifiedDate As Label
        ''' <summary>Shows who last modified the current item (bound by the screen).</summary>
        Protected lblModifiedUser As Label
        ''' <summary>Whether the user may edit the current item; set by the screen's SetSecurity.</summary>
        Protected _canEdit As Boolean
        ''' <summary>True while in edit mode, so the screen validates what the user changes.</summary>
        Protected _enableValidate As Boolean

        Private ReadOnly _header As New Label()
#End Region

        ''' <summary>Lays out the header, the navigator bar and the modified labels.</summary>
        Public Sub New()
            MyBase.New()
            baseNavigatorUserControl = New NavigatorUserControl()
            txtFocus = New TextBox()
            lblmodifiedDate = New Label()
            lblModifiedUser = New Label()
            SuspendLayout()
            FormBorderStyle = FormBorderStyle.None
            ' Scaled by font, so the screens' 13 px labels grow to fit Mono's larger font.
            AutoScaleMode = AutoScaleMode.Font
            ClientSize = New Size(800, 500)
            _header.SetBounds(0, 0, 800, 22)
            _header.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            _header.BackColor = SystemColors.ActiveCaption
            _header.ForeColor = SystemColors.ActiveCaptionText
            _header.Font = New Font(Font.FontFamily, 10, FontStyle.Bold)
            _header.TextAlign = ContentAlignment.MiddleLeft
            lblmodifiedDate.SetBounds(440, 3, 190, 16)
            lblmodifiedDate.TextAlign = ContentAlignment.MiddleRight
            lblModifiedUser.SetBounds(635, 3, 160, 16)
            lblModifiedUser.TextAlign = ContentAlignment.MiddleLeft
            For Each label As Label In New Label() {lblmodifiedDate, lblModifiedUser}
                label.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                label.BackColor = _header.BackColor
                label.ForeColor = _header.ForeColor
            Next
            baseNavigatorUserControl.Location = New Point(2, 24)
            baseNavigatorUserControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            txtFocus.SetBounds(-100, 0, 20, 20)
            txtFocus.TabStop = False
            Controls.AddRange(New System.Windows.Forms.Control() {txtFocus, lblmodifiedDate, lblModifiedUser, baseNavigatorUserControl, _header})
            AddHandler baseNavigatorUserControl.MovePreviousClick, Sub(sender, e) OnMovePreviousItemClick()
            AddHandler baseNavigatorUserControl.MoveNextClick, Sub(sender, e) OnMoveNextItemClick()
            AddHandler baseNavigatorUserControl.EditClick, Sub(sender, e) OnEditItemClick()
            ResumeLayout(False)
        End Sub

#Region " Properties "
        ''' <summary>Title shown in the header.</summary>
        Public Property HeaderText() As String
            Get
                Return _header.Text
            End Get
            Set(ByVal value As String)
                _header.Text = value
            End Set
        End Property

        ''' <summary>The navigator bar.</summary>
        Protected ReadOnly Property NavigatorControl() As NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property
#End Region

#Region " Overridables "
        ''' <summary>
        ''' Restacks the controls in their z-order first: Mono can leave a label drawn over the
        ''' text box it overlaps (when an empty auto-sized label lies between them).
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            For Each child As System.Windows.Forms.Control In Controls.Cast(Of System.Windows.Forms.Control)().Reverse().ToList()
                child.BringToFront()
            Next
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Edit was clicked: where _canEdit, enters edit mode.</summary>
        Protected Overridable Sub OnEditItemClick()
            If _canEdit Then
                _enableValidate = True
                MakeReadOnly(False)
            End If
        End Sub

        ''' <summary>Next was clicked: moves to the next item.</summary>
        Protected Overridable Sub OnMoveNextItemClick()
            If baseNavigatorUserControl.BindingSource IsNot Nothing Then
                baseNavigatorUserControl.BindingSource.MoveNext()
            End If
        End Sub

        ''' <summary>Previous was clicked: moves to the previous item.</summary>
        Protected Overridable Sub OnMovePreviousItemClick()
            If baseNavigatorUserControl.BindingSource IsNot Nothing Then
                baseNavigatorUserControl.BindingSource.MovePrevious()
            End If
        End Sub

        ''' <summary>
        ''' Applies _canEdit to the Edit button. When the current item is another one than at the
        ''' last call (or after ResetCurrent), leaves edit mode: _enableValidate False and
        ''' MakeReadOnly(True). Screens set _canEdit, then call this, on every position change.
        ''' </summary>
        Protected Overridable Sub SetSecurity()
            If baseNavigatorUserControl.TakeCurrentChanged() Then
                _enableValidate = False
                MakeReadOnly(True)
            End If
            baseNavigatorUserControl.SetEditAllowed(_canEdit)
        End Sub

        ''' <summary>Makes the screen's fields read-only (True) or editable (False).</summary>
        Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        End Sub
#End Region
    End Class
End Namespace
