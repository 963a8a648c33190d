Imports ControlQuerysExample

Public Class ControlQuerysTests

    <Fact>
    Sub InsertAddsTheContactFromItsBoxes()
        Dim form = Open(Of fmControlQuerysExample)()
        ' The Guid gives each run a key that no earlier run inserted.
        Dim nombre = "ControlQuerys " & Guid.NewGuid().ToString()
        OnUi(Sub()
                 Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl1").TextboxValue = nombre
                 Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl2").TextboxValue = "luis@example.com"
             End Sub)
        Click(form, "bnInsert")
        ' Success text of the control, shown after the row is written.
        Assert.Equal("Se cargo el registro satisfactoriamente", Answer())
        Dim querys = Find(Of ControlQuerys.ControlQuerys)(form, "ControlQuerys1")
        Assert.Equal({"luis@example.com"}, Emails(querys.ConnectionString, nombre))

        ' The same key again breaks the table's primary key, and the control shows the error.
        WaitUntil(Function() Find(Of Button)(form, "bnInsert").Enabled)
        ' The completion is hooked before the second click so its error can be compared.
        Dim run = NextRun(querys, "BackgroundWorker")
        Click(form, "bnInsert")
        Dim message = Answer()
        ' The control shows the worker's exception text unchanged.
        Assert.Equal(Ended(run).Message, message)
        ' The refused insert left exactly one row for this key.
        Assert.Single(Emails(querys.ConnectionString, nombre))
    End Sub

    <Fact>
    Sub TestModeShowsTheInsertOfTheLinkedBoxes()
        Dim form = Open(Of fmControlQuerysExample)()
        Dim querys = Find(Of ControlQuerys.ControlQuerys)(form, "ControlQuerys1")
        OnUi(Sub()
                 querys.TestMode = True
                 querys.ConnectionString = ""
                 ' Linked to another control by name, this box must not add Telefono to the
                 ' INSERT.
                 form.Controls.Add(New TextBoxControl.TextBoxControl() With {.DBField = "Telefono", .ControlAssociated = "OtherQuerys"})
             End Sub)
        ' With another form active, the control must still use the boxes of its own form.
        Dim other = ShowAnother()
        Dim run = NextRun(querys, "BackgroundWorker")
        Click(form, "bnInsert")
        ' The fields follow the order of the form's boxes, NombreCompleto then Email, each bound
        ' as @p0, @p1.
        Assert.Equal(" INSERT INTO Contacto ( NombreCompleto,Email )  VALUES  ( @p0,@p1 ) ", Answer())
        Assert.Null(Ended(run))
        ' The extra form is closed so it does not stay open into the next test.
        OnUi(AddressOf other.Close)
    End Sub

End Class
