Imports TestFactory

Public Class TestFactoryTests

    <Fact>
    Sub OpensCreateContactWithItsBoxesAndButtons()
        Dim form = Open(Of fmTestFactory)()
        ' Caption and labels come from fmTestFactory's own setup, the same Nombre/Correo pair the
        ' other tests fill.
        Assert.Equal("Create Contact", form.Text)
        Assert.Equal("Nombre", Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl1").LabelValue)
        Assert.Equal("Correo", Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl2").LabelValue)
        Assert.Equal("INSERT", Find(Of Button)(form, "bnInsert").Text)
        Assert.Equal("DELETE", Find(Of Button)(form, "bnDelete").Text)
        Assert.Equal("Accept", Find(Of Button)(form, "bnAccept").Text)
    End Sub

    <Fact>
    Sub InsertAddsTheContactAndRefusesItsKeyAgain()
        Dim form = Open(Of fmTestFactory)()
        ' The Guid keeps the key unused by earlier runs, so the first insert succeeds.
        Dim nombre = "Insert " & Guid.NewGuid().ToString()
        ' Taken from the buttons so that Emails reads the same database the control writes to.
        Dim connectionString = Find(Of ButtonsControl.ButtonsControl)(form, "ButtonsControl1").ConnectionString
        OnUi(Sub()
                 Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl1").TextboxValue = nombre
                 Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl2").TextboxValue = "ana@example.com"
             End Sub)
        Click(form, "bnInsert")
        Assert.Equal("Se cargo el registro satisfactoriamente", Answer())
        ' Exactly one row, holding the email typed into TextBoxControl2.
        Assert.Equal({"ana@example.com"}, Emails(connectionString, nombre))

        ' The second click waits until bnInsert is enabled again after the first insert.
        WaitUntil(Function() Find(Of Button)(form, "bnInsert").Enabled)
        ' Only the email changes, so NombreCompleto still repeats the stored key and the insert
        ' must be refused.
        OnUi(Sub() Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl2").TextboxValue = "other@example.com")
        Click(form, "bnInsert")
        ' The duplicate key gets its own message instead of the raw error text.
        Assert.Equal("El registro ya esta cargado con la llave primaria", Answer())
        ' The stored email is still the first one, so the refused insert neither added nor
        ' overwrote a row.
        Assert.Equal({"ana@example.com"}, Emails(connectionString, nombre))
    End Sub

    <Fact>
    Sub DeleteAsksAndRemovesTheContactOnlyOnOk()
        Dim form = Open(Of fmTestFactory)()
        Dim nombre = "Delete " & Guid.NewGuid().ToString()
        Dim buttons = Find(Of ButtonsControl.ButtonsControl)(form, "ButtonsControl1")
        ' Only the key is filled; the Email box stays empty for this insert.
        OnUi(Sub() Find(Of TextBoxControl.TextBoxControl)(form, "TextBoxControl1").TextboxValue = nombre)
        Click(form, "bnInsert")
        Assert.Equal("Se cargo el registro satisfactoriamente", Answer())

        Click(form, "bnDelete")
        ' Cancel on the confirmation aborts the delete and shows a second message.
        Assert.Equal("Confirm that you want to delete this record", Answer(DialogResult.Cancel))
        Assert.Equal("Operation Aborted", Answer())
        ' After the abort, the row is still there.
        Assert.Single(Emails(buttons.ConnectionString, nombre))

        ' The completion is hooked before the confirmed delete, so its outcome can be checked.
        Dim run = NextRun(buttons, "BackgroundWorkerDELETE")
        Click(form, "bnDelete")
        Assert.Equal("Confirm that you want to delete this record", Answer(DialogResult.OK))
        Assert.Null(Ended(run))
        ' After OK, the worker ended without error and the row is gone.
        Assert.Empty(Emails(buttons.ConnectionString, nombre))
    End Sub

End Class
