Imports ctrlVirtualCtrl_Candela

Public Class OptionsTests

    ''' <summary>
    ''' Opens the view's options as the host does.
    ''' </summary>
    Private Shared Function OpenOptions(ByVal tView As ctrlLCSAnalyzer) As frmVirtualOptions
        ' Opens the options as Program.ShowOptions does, from the type the view names. LoadCtrl
        ' fills the preview and the controls before Show, and Show, unlike ShowDialog, returns at
        ' once so the test can edit a live form.
        Dim tForm As frmVirtualOptions = CType(Activator.CreateInstance(tView.GetOptionsForm()), frmVirtualOptions)
        tForm.LoadCtrl(tView)
        tForm.Show()
        Return tForm
    End Function

    Private Shared Function Find(Of T As Control)(ByVal tForm As Form, ByVal tName As String) As T
        ' Searches nested controls by Name; a name that matches nothing fails at index 0 rather
        ' than giving Nothing.
        Return CType(tForm.Controls.Find(tName, True)(0), T)
    End Function

    <Fact>
    Public Sub Apply_WritesEditsBackToTheView()
        Dim tView As ctrlLCSAnalyzer = LoadView(Street())
        Dim tForm As frmVirtualOptions = OpenOptions(tView)
        ' The controls start from the view's own settings, which LoadCtrl copies in.
        Assert.Equal("LUMINAIRE CLASSIFICATION SYSTEM", Find(Of TextBox)(tForm, "tbCaption").Text)
        Assert.Equal("TM-15-11", Find(Of ComboBox)(tForm, "cbBugRatingDoc").SelectedItem)

        Find(Of PictureBox)(tForm, "pbColor_F").BackColor = Color.Yellow
        Find(Of TextBox)(tForm, "tbCaption").Text = "New caption"
        Find(Of ComboBox)(tForm, "cbBugRatingDoc").SelectedItem = "TM-15-07"
        Find(Of ComboBox)(tForm, "cbLuminaireType").SelectedItem = "Quadrilateral Symmetrical"
        Find(Of TextBox)(tForm, "tbTrappedL").Text = "0.3"
        ' Apply copies the preview's public fields and read-write properties into the view and
        ' recalculates it, so the edits above reach tView only through the preview.
        Find(Of Button)(tForm, "btnApply").PerformClick()

        Assert.Equal("New caption", tView._pCaptionLine)
        Assert.Equal(Color.Yellow, tView._pColor_F)
        Assert.Equal(0.3F, tView._pTrappedRatio)
        ' A trapped ratio of 0.3 leaves 1 − 0.3 = 0.7 of the lamp lumens to the ten zones.
        Assert.Equal(0.7, ShareSum(tView), 3)
        Assert.Equal("(BUG RATING = B2-U1-G1)", tView._pBugRatingInfo)

        ' No trapped light at all is stored too: the zones then share all the light.
        tForm = OpenOptions(tView)
        Find(Of TextBox)(tForm, "tbTrappedL").Text = "0"
        Find(Of Button)(tForm, "btnApply").PerformClick()
        Assert.Equal(0F, tView._pTrappedRatio)
        Assert.Equal(1, ShareSum(tView), 3)
    End Sub

    <Fact>
    Public Sub Cancel_LeavesTheView()
        Dim tView As ctrlLCSAnalyzer = LoadView(Uniform())
        Dim tForm As frmVirtualOptions = OpenOptions(tView)
        Find(Of TextBox)(tForm, "tbCaption").Text = "Other"
        Find(Of TextBox)(tForm, "tbTrappedL").Text = "0.3"
        Find(Of Button)(tForm, "btnCancel").PerformClick()

        Assert.Equal("LUMINAIRE CLASSIFICATION SYSTEM", tView._pCaptionLine)
        ' This is still the Uniform figure: 4π·100 ≈ 1256.6 lm of 2000 lm leave the luminaire, so
        ' 1 − 0.628 = 0.372 is trapped, and the cancelled edit leaves it as it was.
        Assert.Equal(0.372, tView._pTrappedRatio, 3)
        ' 0.2596 = 2π·100·(1 − cos 80°) / 2000 lm, the light of the 80° cap around straight up,
        ' also left as it was.
        Assert.Equal(0.2596F, tView._pValue_UH)
    End Sub

    <Fact>
    Public Sub Caption_TypedAfterClearing_DrawsAsBefore()
        Dim tView As ctrlLCSAnalyzer = LoadView(Uniform())
        Dim tBefore() As Integer = Pixels(tView.vBitmap2Show)
        Dim tForm As frmVirtualOptions = OpenOptions(tView)
        Find(Of TextBox)(tForm, "tbCaption").Text = ""
        Find(Of TextBox)(tForm, "tbCaption").Text = "LUMINAIRE CLASSIFICATION SYSTEM"
        Find(Of Button)(tForm, "btnApply").PerformClick()

        ' The empty caption typed in between must leave no trace, so the chart after Apply matches
        ' the first one pixel by pixel.
        Assert.Equal(tBefore, Pixels(tView.vBitmap2Show))
    End Sub

    Private Shared Function Pixels(ByVal tBmp As Bitmap) As Integer()
        ' Format32bppArgb gives one Integer per pixel, so Width × Height values cover every row of
        ' the bitmap.
        Dim tData As Imaging.BitmapData = tBmp.LockBits(New Rectangle(Point.Empty, tBmp.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim tPixels(tBmp.Width * tBmp.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(tData.Scan0, tPixels, 0, tPixels.Length)
        tBmp.UnlockBits(tData)
        Return tPixels
    End Function

End Class
