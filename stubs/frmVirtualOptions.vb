' Stand-in for the host program's base of the options dialogs, and the range-checked TextBox they
' use, which can't be had. The host hands the form the view whose options are asked for; the form
' keeps a preview (vHelperCtrl) with the view's file and settings beside the options, writes the
' edited settings back to the view on Apply and leaves the view as it was on Cancel.
Imports System.Reflection

Namespace ctrlVirtualCtrl_Candela

    Public MustInherit Class frmVirtualOptions
        Inherits Form

        Protected WithEvents mbtnHelper As New Button With {.Text = "Preview", .Location = New Point(12, 314), .Size = New Size(70, 26)}
        Protected vHelperCtrlVisible As Boolean = True
        ''' <summary>
        ''' The preview: a new view of the same kind, made by Initiate.
        ''' </summary>
        Protected vHelperCtrl As Object
        ''' <summary>
        ''' False while SyncCtrl2UI fills the controls.
        ''' </summary>
        Protected vInitialized As Boolean = False

        Private mCtrl As ctrlVirtualCtrl_Candela
        Private mpnlHelper As New Panel With {.Location = New Point(345, 12), .Size = New Size(282, 328)}

        Public Sub New()
            Controls.Add(mbtnHelper)
            Controls.Add(mpnlHelper)
        End Sub

        Protected MustOverride Sub Initiate()
        Protected MustOverride Sub OpenHelper()
        Protected MustOverride Sub CloseHelper()
        Protected MustOverride Sub SyncCtrl2UI()
        Protected MustOverride Sub SyncUI2Ctrl()

        ''' <summary>
        ''' Called by the host, before it shows the form, with the view whose options are asked for.
        ''' </summary>
        Public Sub LoadCtrl(ByVal tCtrl As ctrlVirtualCtrl_Candela)
            mCtrl = tCtrl
            Initiate()
            Dim tHelper As ctrlVirtualCtrl_Candela = CType(vHelperCtrl, ctrlVirtualCtrl_Candela)
            tHelper.MinimumSize = Size.Empty
            tHelper.Dock = DockStyle.Fill
            mpnlHelper.Controls.Add(tHelper)
            CopySettings(tCtrl, tHelper)
            tHelper.vTPOutput = tCtrl.vTPOutput
            ShowHelper(vHelperCtrlVisible)
            vInitialized = False
            SyncCtrl2UI()
            vInitialized = True
        End Sub

        Private Sub ShowHelper(ByVal tVisible As Boolean)
            vHelperCtrlVisible = tVisible
            mpnlHelper.Visible = tVisible
            If tVisible Then
                OpenHelper()
            Else
                CloseHelper()
            End If
        End Sub

        Private Sub mbtnHelper_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mbtnHelper.Click
            ShowHelper(Not vHelperCtrlVisible)
            ' Edits made while the preview was hidden were not drawn.
            If vHelperCtrlVisible Then vHelperCtrl.DoDisplayRefresh()
        End Sub

        ''' <summary>
        ''' Copies the settings that the view's own class declares: its public fields and the
        ''' properties that it can read and write.
        ''' </summary>
        Private Shared Sub CopySettings(ByVal tFrom As Object, ByVal tTo As Object)
            Dim tFlags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly
            For Each tProperty As PropertyInfo In tFrom.GetType().GetProperties(tFlags)
                If tProperty.CanRead AndAlso tProperty.CanWrite AndAlso tProperty.GetIndexParameters().Length = 0 Then
                    tProperty.SetValue(tTo, tProperty.GetValue(tFrom, Nothing), Nothing)
                End If
            Next
            For Each tField As FieldInfo In tFrom.GetType().GetFields(tFlags)
                tField.SetValue(tTo, tField.GetValue(tFrom))
            Next
        End Sub

        Protected Sub Apply_btn()
            CopySettings(vHelperCtrl, mCtrl)
            mCtrl.DoCalculation()
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Protected Sub Cancel_btn()
            DialogResult = DialogResult.Cancel
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' When an edit is done, a value outside mMinValue..mMaxValue shows mErrMsg; any other value
    ''' reaches the form through dAction.
    ''' </summary>
    Public Class TextBox_InRange
        Inherits TextBox

        Public mMinValue As Double
        Public mMaxValue As Double
        Public mErrMsg As String = ""
        Public dAction As Action

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim tValue As Double = Util._CDbl(Text)
            If tValue < mMinValue OrElse tValue > mMaxValue Then
                MessageBox.Show(mErrMsg)
            ElseIf dAction IsNot Nothing Then
                dAction()
            End If
        End Sub
    End Class

End Namespace
