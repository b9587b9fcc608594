' The example host: a short stand-in for the program that loads this plug-in, which can't be had.
' It reads the .ies or .ldt file named on its command line, hands it to a new ctrlLCSAnalyzer and
' shows the view with its text result beside it. The mouse over the chart gives the readout;
' the view's right-click menu opens its options.
Imports ctrlVirtualCtrl_Candela
Imports TP_IN_OUT_Lib

Module Program

    <STAThread()>
    Sub Main(ByVal tArgs() As String)
        Dim tView As New ctrlLCS.ctrlLCSAnalyzer With {.Dock = DockStyle.Fill}
        Try
            If tArgs.Length <> 1 Then Throw New ArgumentException("Start it with one .ies or .ldt file.")
            Dim tFile As cTPOutput = cTPOutput.Load(tArgs(0))
            If Not tView.vSupportInputType.Contains(tFile.TPOutputType) Then Throw New NotSupportedException(tView.vCtrlName & " takes no " & tFile.TPOutputType.ToString() & " file.")
            tView.vTPOutput = tFile
        Catch ex As Exception
            MessageBox.Show("The file can't be read. " & ex.Message, tView.vCtrlName)
            Return
        End Try

        Dim tForm As New Form With {.Text = tView.vCtrlName & " - " & IO.Path.GetFileName(tArgs(0))}
        tView.vText2Show.Dock = DockStyle.Right
        tView.vText2Show.Width = 180
        tForm.Controls.Add(tView)
        tForm.Controls.Add(tView.vText2Show)
        tForm.ClientSize = tView.MinimumSize + New Size(tView.vText2Show.Width, 0)

        tView.ContextMenuStrip = New ContextMenuStrip
        tView.ContextMenuStrip.Items.Add("Options...", Nothing, Sub() ShowOptions(tView, tForm))
        Application.Run(tForm)
    End Sub

    ''' <summary>
    ''' Opens the form that the view names for its options.
    ''' </summary>
    Private Sub ShowOptions(ByVal tView As ctrlVirtualCtrl_Candela.ctrlVirtualCtrl_Candela, ByVal tOwner As Form)
        Using tOptions As frmVirtualOptions = CType(Activator.CreateInstance(tView.GetOptionsForm()), frmVirtualOptions)
            tOptions.LoadCtrl(tView)
            tOptions.ShowDialog(tOwner)
        End Using
    End Sub

End Module
