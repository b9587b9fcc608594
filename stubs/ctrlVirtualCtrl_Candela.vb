' Stand-in for the host program's base class of its candela views, which can't be had. It calls
' Initialize and applies vMinimumSize, runs Calculation_Run when the host hands it a file, and
' shows what the view produces: the chart in vBitmap2Show, the text result in vText2Show and the
' mouse readout in vMouseMoveString.
Namespace ctrlVirtualCtrl_Candela

    Public MustInherit Class ctrlVirtualCtrl_Candela
        Inherits UserControl

        Public vCtrlName As String = ""
        Public vMinimumSize As Size
        Public vSupportInputType As List(Of TP_IN_OUT_Lib.enumInputFileType.Type)
        Public vSrc As vVirtualCandelaSrc
        Public vMouseMoveString As String = ""
        Public vBitmap2Show As Bitmap
        ''' <summary>
        ''' Shows the text result; the host places it beside the view.
        ''' </summary>
        Public vText2Show As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}

        Private mTPOutput As TP_IN_OUT_Lib.cTPOutput
        Private mTip As New ToolTip

        Public Sub New()
            Initialize()
            MinimumSize = vMinimumSize
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public MustOverride Sub Initialize()
        Protected MustOverride Sub Calculation_Run()
        Public MustOverride Function GetOptionsForm() As System.Type
        Protected MustOverride Sub RefreshMouseMoveString(ByVal tMouseLoc As Point)
        Public MustOverride Function GetTextResult() As List(Of String)
        Protected MustOverride Sub DisplayRefresh_Run()

        ''' <summary>
        ''' The file that the host hands the view; the view calculates and redraws at once.
        ''' </summary>
        Public Property vTPOutput() As TP_IN_OUT_Lib.cTPOutput
            Get
                Return mTPOutput
            End Get
            Set(ByVal value As TP_IN_OUT_Lib.cTPOutput)
                mTPOutput = value
                vSrc = Nothing
                DoCalculation()
            End Set
        End Property

        Public Sub DoCalculation()
            If mTPOutput IsNot Nothing Then Calculation_Run()
            DoDisplayRefresh()
        End Sub

        Public Sub DoDisplayRefresh()
            DisplayRefresh_Run()
            Invalidate()
        End Sub

        Protected Sub PrintText(ByVal tBox As TextBox)
            tBox.Lines = GetTextResult().ToArray()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' A new size draws the chart anew.
            If vBitmap2Show Is Nothing OrElse vBitmap2Show.Size <> ClientSize Then DisplayRefresh_Run()
            If vBitmap2Show IsNot Nothing Then e.Graphics.DrawImage(vBitmap2Show, 0, 0)
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            RefreshMouseMoveString(e.Location)
            If vMouseMoveString = "" Then
                mTip.Hide(Me)
            Else
                mTip.Show(vMouseMoveString, Me, e.X + 16, e.Y + 16)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            mTip.Hide(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A candela grid: mValues(phi index, theta index) in candela, theta from straight down (0) to
    ''' straight up (π) and phi from 0 to 2π, in radians.
    ''' </summary>
    Public MustInherit Class vVirtualCandelaSrc
        Protected mThetaRad() As Double
        Protected mPhiRad() As Double
        Protected mValues(,) As Double

        ''' <summary>
        ''' Gives the grid itself. The last argument has no use here: its one caller passes False.
        ''' </summary>
        Public Sub GetCandela_Rad(ByRef tValues(,) As Double, ByRef tThetaRad() As Double, ByRef tPhiRad() As Double, ByVal tFlag As Boolean)
            tValues = mValues
            tThetaRad = mThetaRad
            tPhiRad = mPhiRad
        End Sub

        ''' <summary>
        ''' The lumens of the whole distribution.
        ''' </summary>
        Public Function GetTotalFlux() As Double
            Return MathLib.cCandelaDistribute.IgrtRadIntensity(mThetaRad, mPhiRad, mValues, 0, Math.PI, 0, 2 * Math.PI, 360, 360)
        End Function
    End Class

End Namespace
