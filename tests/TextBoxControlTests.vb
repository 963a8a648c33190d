Imports TestFactory

Public Class TextBoxControlTests

    <Fact>
    Sub EnteringHighlightsAndLeavingEmptyShowsTheError()
        Dim form = Open(Of fmTestFactory)()
        Dim nombre = Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl1")
        ' The box's inner controls are found by their names inside TextBoxControl1.
        Dim box = Find(Of TextBox)(nombre, "textbox")
        Dim img = Find(Of PictureBox)(nombre, "img")
        Dim message = Find(Of Label)(nombre, "lblField")
        Dim correo = Find(Of TextBox)(Find(Of Control)(form, "TextBoxControl2"), "textbox")

        OnUi(Sub() box.Focus())
        ' Focus alone turns the inner box LightSteelBlue.
        Assert.Equal(Color.LightSteelBlue, box.BackColor)
        ' Moving focus to the Correo box makes Nombre lose it while empty, so its icon and message
        ' appear and the color returns to Window.
        OnUi(Sub() correo.Focus())
        Assert.True(img.Visible)
        Assert.Equal("Nombre empty.", message.Text)
        Assert.Equal(SystemColors.Window, box.BackColor)

        OnUi(Sub() box.Focus())
        ' Once a value is set, leaving again hides the icon and clears the message.
        OnUi(Sub() nombre.TextboxValue = "Ana")
        OnUi(Sub() correo.Focus())
        Assert.False(img.Visible)
        Assert.Equal("", message.Text)
    End Sub

End Class
