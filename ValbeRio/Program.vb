''' <summary>
''' Start: ValbeRio.exe &lt;login&gt; &lt;password&gt; &lt;OPTION&gt; [parameters].
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        ' An exception that leaves an event handler is shown and the program goes on, as the Windows Forms
        ' dialog does; without a handler Mono ends the program.
        AddHandler Application.ThreadException, Sub(sender, e) MessageBox.Show(e.Exception.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Dim Execute As New WeldaTor.BusinessLayer.CLS_Execute
        Dim Message As String = Execute.Login(args, Application.StartupPath)
        If Not String.IsNullOrEmpty(Message) Then
            MessageBox.Show(Message)
            Return
        End If
        Dim MenuOption As New Classes.CLS_MenuOption(Execute.OptionKey) With {.ParameterList = Execute.ParameterList}
        MenuOption.PerformOption()
    End Sub
End Module
