' Shows one CloseButton on a form; clicking it closes the form and ends the program.
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "cynovan"}
        Dim button As New CloseButton With {.Text = "Close"}
        AddHandler button.Click, Sub() form.Close()
        form.ClientSize = button.Size
        form.Controls.Add(button)
        Application.Run(form)
    End Sub
End Module
