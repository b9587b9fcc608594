' Lets the user edit the display settings of a ctrlLCSAnalyzer helper control: caption, luminaire
' type, BUG rating document, trapped-light ratio and three zone colours. Initiate creates the
' helper. SyncCtrl2UI copies the helper's properties into the widgets, and SyncUI2Ctrl writes them
' back and redraws the helper when it is visible. Every widget change handler calls SyncUI2Ctrl,
' so edits reach the helper immediately, while vInitialized holds writes back until the base form
' allows them.
Imports ctrlVirtualCtrl_Candela
Imports Util
Public Class frmOptions_LCS
    Inherits frmVirtualOptions

    Public Sub New()
        InitializeComponent()

        ' The combo boxes hold enum names as strings, so the selection is matched by name in both
        ' sync directions.
        cbLuminaireType.Items.AddRange(enumLCS.GetNames_GlareRating)
        cbBugRatingDoc.Items.AddRange(enumLCS.GetNames_BUGRating)

        tbTrappedL.mMinValue = 0
        tbTrappedL.mMaxValue = 1
        tbTrappedL.mErrMsg = "The value range of Trapped Light should be from 0 to 1."
        ' The text box gets the 0 to 1 range and error message, and SyncUI2Ctrl as its action
        ' delegate.
        tbTrappedL.dAction = AddressOf SyncUI2Ctrl
    End Sub

    Protected Overrides Sub Initiate()
        mbtnHelper.Visible = vHelperCtrlVisible
        ' The helper button's visibility is set from vHelperCtrlVisible before the helper control
        ' itself is created.
        vHelperCtrl = New ctrlLCSAnalyzer
    End Sub
    Protected Overrides Sub OpenHelper()
        ' Opening and closing the helper only changes the form's width, 645 versus 345, with the
        ' height fixed at 411.
        Me.Size = New System.Drawing.Size(645, 411)
    End Sub

    Protected Overrides Sub CloseHelper()
        Me.Size = New System.Drawing.Size(345, 411)
    End Sub

    Protected Overrides Sub SyncCtrl2UI()
        ' Setting Checked, Text and SelectedItem here raises the change events below, which call
        ' SyncUI2Ctrl. Any exception is swallowed, so a failure at one step leaves the later
        ' widgets unset.
        Try
            ckCaption.Checked = vHelperCtrl._pShowCaption
            tbCaption.Text = vHelperCtrl._pCaptionLine

            cbLuminaireType.SelectedItem = enumLCS.GetName_String(vHelperCtrl._pLuminiareType)
            cbBugRatingDoc.SelectedItem = enumLCS.GetName_String(vHelperCtrl._pBUGRatingDoc)

            tbTrappedL.Text = _CStr(vHelperCtrl._pTrappedRatio)

            pbColor_F.BackColor = vHelperCtrl._pColor_F
            pbColor_B.BackColor = vHelperCtrl._pColor_B
            pbColor_U.BackColor = vHelperCtrl._pColor_U
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub SyncUI2Ctrl()
        ' Without this guard, change events raised during setup would push half-filled widget
        ' values into the helper.
        If Not vInitialized Then Exit Sub

        vHelperCtrl._pShowCaption = ckCaption.Checked
        vHelperCtrl._pCaptionLine = tbCaption.Text

        vHelperCtrl._pLuminiareType = enumLCS.GetGlareRating(cbLuminaireType.SelectedItem)
        vHelperCtrl._pBUGRatingDoc = enumLCS.GetBUGRating(cbBugRatingDoc.SelectedItem)

        ' 0 is stored, but 1 is not: with no light leaving, the zones have no share to draw, so
        ' the ratio keeps its previous value.
        If _CDbl(tbTrappedL.Text) < 1 And _CDbl(tbTrappedL.Text) >= 0 Then
            ' For example, "0.25" is stored as 0.25, while "-0.1" or "1.5" leaves the stored ratio
            ' unchanged.
            vHelperCtrl._pTrappedRatio = _CSng(tbTrappedL.Text)
        End If


        vHelperCtrl._pColor_F = pbColor_F.BackColor
        vHelperCtrl._pColor_B = pbColor_B.BackColor
        vHelperCtrl._pColor_U = pbColor_U.BackColor

        If vHelperCtrlVisible Then
            ' A hidden helper is not redrawn, but its properties are still updated.
            vHelperCtrl.DoDisplayRefresh()
        End If
    End Sub


    Private Sub pbColor_F_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbColor_F.Click
        ' The dialog opens on the current colour. Cancel leaves both the picture box and the
        ' helper unchanged.
        ColorDialog1.Color = pbColor_F.BackColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        pbColor_F.BackColor = ColorDialog1.Color

        SyncUI2Ctrl()
    End Sub

    Private Sub pbColor_B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbColor_B.Click
        ColorDialog1.Color = pbColor_B.BackColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        pbColor_B.BackColor = ColorDialog1.Color

        SyncUI2Ctrl()
    End Sub

    Private Sub pbColor_U_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbColor_U.Click
        ColorDialog1.Color = pbColor_U.BackColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        pbColor_U.BackColor = ColorDialog1.Color

        SyncUI2Ctrl()
    End Sub

    Private Sub ckCaption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCaption.CheckedChanged
        ' These handlers let checkbox, text and combo edits update the helper at once.
        SyncUI2Ctrl()
    End Sub

    Private Sub tbCaption_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCaption.TextChanged
        SyncUI2Ctrl()
    End Sub

    Private Sub cbBugRatingDoc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBugRatingDoc.SelectedIndexChanged
        SyncUI2Ctrl()
    End Sub

    Private Sub cbLuminaireType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLuminaireType.SelectedIndexChanged
        SyncUI2Ctrl()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Applying and cancelling are left entirely to the base form.
        Apply_btn()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cancel_btn()
    End Sub
End Class
