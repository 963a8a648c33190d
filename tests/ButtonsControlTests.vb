Imports TestFactory

Public Class ButtonsControlTests

    ''' <summary>
    ''' TestMode shows the SQL of the linked boxes of the control's own form only, also when another
    ''' form is active, and an empty connection string would make any Open throw.
    ''' </summary>
    <Fact>
    Sub TestModeShowsTheSqlAndOpensNoConnection()
        Dim form = Open(Of fmTestFactory)()
        Dim buttons = Find(Of ButtonsControl.ButtonsControl)(form, "ButtonsControl1")
        OnUi(Sub()
                 buttons.TestMode = True
                 ' With no connection string, a passing run shows that test mode never reaches the
                 ' database.
                 buttons.ConnectionString = ""
                 ' This box names a different control, so Telefono must appear in neither
                 ' statement below.
                 form.Controls.Add(New TextBoxControl.TextBoxControl() With {.DBField = "Telefono", .ControlAssociated = "OtherButtons"})
             End Sub)

        ' With another form active, the control has to find its boxes through its own form, not
        ' through Form.ActiveForm.
        Dim other = ShowAnother()
        ' The worker's completion is hooked before the click so this run's end is not missed.
        Dim run = NextRun(buttons, "BackgroundWorkerINSERT")
        Click(form, "bnInsert")
        ' Test mode shows the key lookup first, with NombreCompleto bound as @pk, then the INSERT
        ' with one @p parameter per linked field.
        Assert.Equal("SELECT Email,NombreCompleto FROM Contacto WHERE NombreCompleto=@pk", Answer())
        Assert.Equal(" INSERT INTO Contacto ( Email,NombreCompleto )  VALUES  ( @p0,@p1 ) ", Answer())
        ' Nothing means the worker ended without an error.
        Assert.Null(Ended(run))
        OnUi(AddressOf other.Close)

        run = NextRun(buttons, "BackgroundWorkerDELETE")
        Click(form, "bnDelete")
        ' OK on the confirmation lets the delete go on, so the next box shows its SQL.
        Answer(DialogResult.OK)
        Assert.Equal(" DELETE FROM Contacto WHERE NombreCompleto=@pk", Answer())
        Assert.Null(Ended(run))
    End Sub

    <Fact>
    Sub ShowsTheErrorWhenInsertOrDeleteFails()
        Dim form = Open(Of fmTestFactory)()
        Dim buttons = Find(Of ButtonsControl.ButtonsControl)(form, "ButtonsControl1")
        ' The test expects both statements to fail against this table name.
        OnUi(Sub() buttons.DBTable = "Contactos")

        Dim run = NextRun(buttons, "BackgroundWorkerINSERT")
        Click(form, "bnInsert")
        Dim message = Answer()
        ' The shown message must be the exact text of the exception the worker ended with.
        Assert.Equal(Ended(run).Message, message)

        run = NextRun(buttons, "BackgroundWorkerDELETE")
        Click(form, "bnDelete")
        Answer(DialogResult.OK)
        message = Answer()
        Assert.Equal(Ended(run).Message, message)
    End Sub

End Class
