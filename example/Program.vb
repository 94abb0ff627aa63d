' Example host: one form holding a TorlaTor and a ctlBotList side by side.
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "TorlaTor and ctlBotList", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        Dim panel As New FlowLayoutPanel With {.AutoSize = True}
        panel.Controls.Add(New TorlaTor.TorlaTor With {.strGroupName = "Targets"})
        panel.Controls.Add(New ctlBotList.ctlBotList With {.strGroupName = "Bots"})
        form.Controls.Add(panel)
        Application.Run(form)
    End Sub
End Module
