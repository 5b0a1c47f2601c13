Imports SysAppCtl
Imports SysAppCtl.ModAppCtl
Imports SysLang

''' <summary>
''' SysAppCtl: one form with each control that no screen of the program uses, then SysInputBox and
''' SysMsgBox with the typed text.
''' </summary>
Module ControlsExample
    Sub Run()
        G_LangWK = New ClsLangWorker(AppDomain.CurrentDomain.BaseDirectory & "lang.db")
        Dim form As New Form With {.Text = "SysAppCtl", .ClientSize = New Size(420, 420)}
        Dim controls As Control() = {
            New CtlCheckBox With {.CaptionL = "CtlCheckBox"},
            New CtlMACBox With {.CaptionL = "CtlMACBox", .Text = "AA:BB:CC:00:00:01"},
            New CtlPicButton,
            New CtlScrollTextBox With {.CaptionL = "CtlScrollTextBox"},
            New CtlSwitch With {.CaptionL = "CtlSwitch"},
            New CtlTrackBar With {.CaptionL = "CtlTrackBar"},
            New CtlButton With {.CaptionL = "CtlButton"}}
        Dim top = 8
        For Each ctl In controls
            ctl.Location = New Point(8, top)
            ' CtlPicButton makes itself as high as it is wide, so it keeps its own small size.
            If Not TypeOf ctl Is CtlPicButton Then ctl.Width = 400
            form.Controls.Add(ctl)
            top += ctl.Height + 8
        Next
        AddHandler form.Shown, Sub()
                                   Dim typed = SysInputBox("Type a text", "SysInputBox")
                                   SysMsgBox("You typed: " & typed, SysMsgBoxStyle.Information Or SysMsgBoxStyle.OkOnly, "SysMsgBox")
                               End Sub
        Application.Run(form)
    End Sub
End Module
