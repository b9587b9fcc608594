Imports System.Reflection

Public Class ViewTests

    ''' <summary>
    ''' A 600 × 500 view of the uniform file: centre (300, 294), outer radius 196, trapped radius 73.
    ''' </summary>
    Private Shared Function ShowView(ByVal tForm As Form) As ctrlLCSAnalyzer
        Dim tView As ctrlLCSAnalyzer = LoadView(Uniform())
        tForm.Controls.Add(tView)
        ' The form is shown before Refresh so the control is painted and vBitmap2Show holds a
        ' chart the test can read.
        tForm.Show()
        tView.Refresh()
        Return tView
    End Function

    <Fact>
    Public Sub Chart_DrawsZonesCircleAndRating_AndRedrawsOnResize()
        Using tForm As New Form
            Dim tView As ctrlLCSAnalyzer = ShowView(tForm)
            Dim tBmp As Bitmap = tView.vBitmap2Show
            Assert.Equal(New Size(600, 500), tBmp.Size)
            ' Against the centre (300, 294): (360, 354) lies 60 right and 60 down, about 85 px
            ' out, so it falls between the trapped radius 73 and the outer radius 196 on the front
            ' side; (240, 354) is its mirror on the back side; (300, 144) is 150 straight up, in
            ' uplight.
            Dim tFront As Color = tBmp.GetPixel(360, 354)
            Dim tBack As Color = tBmp.GetPixel(240, 354)
            Dim tUp As Color = tBmp.GetPixel(300, 144)
            Assert.True(tFront.R > tFront.B + 50 AndAlso tBack.B > tBack.R + 50 AndAlso tUp.G > tUp.R + 50, "zone colours")
            ' (245, 280) is about 57 px from the centre, inside the trapped radius 73, so it stays
            ' white.
            Assert.Equal(Color.White.ToArgb(), tBmp.GetPixel(245, 280).ToArgb())
            Assert.Equal("(BUG RATING = B0-U4-G1)", tView._pBugRatingInfo)

            ' After a resize, Refresh must rebuild the bitmap at the new size rather than keep the
            ' 600 × 500 one.
            tView.Size = New Size(700, 640)
            tView.Refresh()
            Assert.Equal(New Size(700, 640), tView.vBitmap2Show.Size)
        End Using

        ' A file with no light can't be drawn: no chart is shown, and the text says why.
        Dim tDark As ctrlLCSAnalyzer = LoadView(MakeIES(1000, Thetas, {0}, New Integer(18) {}))
        Assert.Null(tDark.vBitmap2Show)
        Assert.NotEmpty(tDark.vText2Show.Text)
    End Sub

    <Fact>
    Public Sub TextResult_ListsTheTenZones()
        Dim tLines() As String = LoadView(Uniform()).vText2Show.Lines
        Assert.Equal(12, tLines.Length)
        Assert.Equal("LCS Analysis", tLines(0))
        Assert.Equal({"UL:(5.5%)", "UH:(26.0%)", "BVH:(2.7%)", "BH:(5.1%)"}, tLines.Skip(2).Take(4))
        Assert.Equal({"FH:(5.1%)", "FVH:(2.7%)"}, tLines.Skip(10))
    End Sub

    <Fact>
    Public Sub MouseReadout_NamesZoneAndTheta()
        Using tForm As New Form
            Dim tView As ctrlLCSAnalyzer = ShowView(tForm)
            ' OnMouseMove is protected, so reflection calls it to simulate a move without real
            ' input.
            Dim tMouseMove As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' 35° below the horizontal: theta 55°, in FM on the right and BM on the left.
            tMouseMove.Invoke(tView, {New MouseEventArgs(MouseButtons.None, 0, 400, 364, 0)})
            Assert.StartsWith("FM:(5.", tView.vMouseMoveString)
            Assert.EndsWith("@ 55.01°", tView.vMouseMoveString)
            tMouseMove.Invoke(tView, {New MouseEventArgs(MouseButtons.None, 0, 200, 364, 0)})
            Assert.StartsWith("BM:(5.", tView.vMouseMoveString)
            Assert.EndsWith("@ -55.01°", tView.vMouseMoveString)
        End Using
    End Sub

End Class
