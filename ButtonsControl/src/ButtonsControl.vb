' Inserts or deletes a database row from the values of TextBoxControl instances on the same parent
' form, using a pair of toolbar buttons. Each click starts a BackgroundWorker whose DoWork scans
' the parent form for text boxes that have a DBField and whose ControlAssociated equals this
' control's Name. It builds parameterized SQL from them and either runs it or, in TestMode, only
' shows it. The key box is the one whose Name equals PrimaryKey. The clicked button stays disabled
' until RunWorkerCompleted reports any error and re-enables it through the cross-thread helpers.
Imports TextBoxControl.TextBoxControl
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel

Public Class ButtonsControl

#Region "Propiedades"
    Private vPK, vConnectionString, vDBTable As String
    Private vTestMode As Boolean

    ''' <summary>
    ''' Compared with each text box's Name, not its DBField, to find the key box whose DBField and
    ''' value form the WHERE clause of the duplicate check and of the delete.
    ''' </summary>
    <Description("Primary Key Field"), _
    Category("My Properties - Database"), _
    DefaultValue("")> _
    Public Property PrimaryKey() As String
        Get
            Return vPK
        End Get
        Set(ByVal value As String)
            vPK = value
        End Set
    End Property

    ''' <summary>
    ''' A SqlConnection is built from this on every insert or delete, even in TestMode, though it is
    ''' opened only outside TestMode.
    ''' </summary>
    <Description("Connection String"), _
     Category("My Properties - Database"), _
     DefaultValue("")> _
    Public Property ConnectionString() As String
        Get
            Return vConnectionString
        End Get
        Set(ByVal value As String)
            vConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Placed directly into the SQL text of the INSERT, the SELECT and the DELETE rather than bound
    ''' as a parameter.
    ''' </summary>
    <Description("Database Table"), _
     Category("My Properties - Database"), _
     DefaultValue("")> _
    Public Property DBTable() As String
        Get
            Return vDBTable
        End Get
        Set(ByVal value As String)
            vDBTable = value
        End Set
    End Property

    <Description("TestMode: FALSE made a " & _
                 "Database connection and " & _
                 "execute an INSERT QUERY, " & _
                 "TRUE display a messagebox " & _
                 "with INSERT QUERY"), _
         Category("My Properties - Debug"), _
         DefaultValue(False)> _
    Public Property TestMode() As Boolean
        Get
            Return vTestMode
        End Get
        Set(ByVal value As Boolean)
            vTestMode = value
        End Set
    End Property
#End Region

#Region "CROSS_THREAD_TOOLSTRIP_BUTTON"

    ''' <summary>
    ''' Matches ButtonCreateFunction so the call can be re-sent through Invoke to the thread that
    ''' owns bnInsert.
    ''' </summary>
    Delegate Sub CreateButtonCallback(ByVal desicion As Boolean)
    Private Sub ButtonCreateFunction(ByVal desicion As Boolean)
        ' When called off the UI thread, it re-enters itself through Me.Invoke, which blocks until
        ' the UI thread has set Enabled.
        If bnInsert.InvokeRequired Then
            Dim d As New CreateButtonCallback(AddressOf ButtonCreateFunction)
            Me.Invoke(d, New Object() {desicion})
        Else
            bnInsert.Enabled = desicion
        End If
    End Sub

    Delegate Sub DeleteButtonCallback(ByVal desicion As Boolean)
    ''' <summary>
    ''' Same marshalling pattern as ButtonCreateFunction, applied to bnDelete.
    ''' </summary>
    Private Sub ButtonDeleteFunction(ByVal desicion As Boolean)
        If bnDelete.InvokeRequired Then
            Dim d As New DeleteButtonCallback(AddressOf ButtonDeleteFunction)
            Me.Invoke(d, New Object() {desicion})
        Else
            bnDelete.Enabled = desicion
        End If
    End Sub
#End Region

    Private Sub bnInsert_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles bnInsert.Click

        ' Disabling right after starting keeps a second click from calling RunWorkerAsync while
        ' the worker is still busy, which BackgroundWorker rejects with an exception.
        BackgroundWorkerINSERT.RunWorkerAsync()

        ButtonCreateFunction(False)

    End Sub

    Private Sub BackgroundWorkerINSERT_DoWork(ByVal sender As System.Object, _
                                              ByVal e As System.ComponentModel.DoWorkEventArgs) _
                                              Handles BackgroundWorkerINSERT.DoWork


        Dim dbConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim sbInsert As New System.Text.StringBuilder()
        Dim sbSelect As New System.Text.StringBuilder()
        Dim insertValues As New List(Of String)

        'INSERT
        sbInsert.Append(" INSERT INTO ")
        sbInsert.Append(DBTable)
        sbInsert.Append(" ( ")
        Dim formControl As Control
        ' The loops run on the worker thread and take the fields from the form that holds this
        ' control, since the user may have turned to another window by then, so that another form
        ' or none is active.
        For Each formControl In Me.ParentForm.Controls
            ' Only controls whose assembly product name starts with TextBoxControl are cast. A box
            ' counts only if it has a DBField, since VB treats an empty string as equal to Nothing
            ' here, and it names this control in ControlAssociated.
            If formControl.ProductName.StartsWith("TextBoxControl") Then
                Dim txtBox As TextBoxControl.TextBoxControl = formControl
                If txtBox.DBField <> Nothing And txtBox.ControlAssociated = Me.Name Then
                    sbInsert.Append(txtBox.DBField & ",")
                End If
            End If
        Next
        ' Drops the trailing comma, so fields Id and Name on table T give " INSERT INTO T (
        ' Id,Name ) ". With no matching box, the character dropped is the space after the opening
        ' parenthesis.
        sbInsert.Remove(sbInsert.Length - 1, 1)
        sbInsert.Append(" ) ")

        sbInsert.Append(" VALUES ")
        sbInsert.Append(" ( ")
        For Each formControl In Me.ParentForm.Controls
            If formControl.ProductName.StartsWith("TextBoxControl") Then
                Dim txtBox As TextBoxControl.TextBoxControl = formControl
                If txtBox.DBField <> Nothing And txtBox.ControlAssociated = Me.Name Then
                    ' Names come from the list count before each Add, so @p0, @p1 and so on line
                    ' up with the indices bound below. Appending "" turns a Nothing value into an
                    ' empty string.
                    sbInsert.Append("@p" & insertValues.Count & ",")
                    insertValues.Add(txtBox.TextboxValue & "")
                End If
            End If
        Next
        sbInsert.Remove(sbInsert.Length - 1, 1)
        sbInsert.Append(" ) ")


        'SELECT
        sbSelect.Append("SELECT ")
        ' This pass walks the controls in the same order as the INSERT passes, so the SELECT lists
        ' the same columns.
        For Each formControl In Me.ParentForm.Controls
            If formControl.ProductName.StartsWith("TextBoxControl") Then
                Dim txtBox As TextBoxControl.TextBoxControl = formControl
                If txtBox.DBField <> Nothing And txtBox.ControlAssociated = Me.Name Then
                    sbSelect.Append(txtBox.DBField & ",")
                End If
            End If
        Next

        sbSelect.Remove(sbSelect.Length - 1, 1)
        sbSelect.Append(" FROM " & DBTable)
        sbSelect.Append(" WHERE ")

        Dim DatabaseFieldPK As String = Nothing
        Dim KeyValuePK As String = Nothing
        ' The first matching box whose Name equals PrimaryKey supplies the key column and value.
        ' If none matches, both stay Nothing and the condition becomes just "=@pk".
        For Each formControl In Me.ParentForm.Controls
            If formControl.ProductName.StartsWith("TextBoxControl") Then
                Dim txtBox As TextBoxControl.TextBoxControl = formControl
                If txtBox.DBField <> Nothing And txtBox.ControlAssociated = Me.Name _
                And txtBox.Name = vPK Then
                    DatabaseFieldPK = txtBox.DBField
                    KeyValuePK = txtBox.TextboxValue
                    Exit For
                End If
            End If
        Next
        sbSelect.Append(DatabaseFieldPK & "=" & "@pk")

        'Chequeo si se Ejecuta el Query o Muestra en pantalla
        If TestMode Then
            ' Neither statement runs here, and the text shows parameter names, not their values.
            MsgBox(sbSelect.ToString)
            MsgBox(sbInsert.ToString)
        Else
            Dim sqlAdp As New SqlDataAdapter(sbSelect.ToString, dbConnection)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@pk", KeyValuePK & "")
            Dim Cmd As New SqlCommand(sbInsert.ToString, dbConnection)
            For i As Integer = 0 To insertValues.Count - 1
                Cmd.Parameters.AddWithValue("@p" & i, insertValues(i))
            Next
            ' Opening before Fill means the adapter uses the already open connection and leaves it
            ' open for the insert that follows.
            dbConnection.Open()
            Try
                sqlAdp.SelectCommand.ExecuteNonQuery()
                Dim sqlDt As New DataTable()
                sqlAdp.Fill(sqlDt)
                ' Any existing row with the same key stops the insert; Finally closes the connection
                ' before leaving.
                If sqlDt.Rows.Count <> 0 Then
                    MsgBox("El registro ya esta cargado con la llave primaria")
                    Exit Sub
                End If

                Cmd.ExecuteNonQuery()
                MsgBox("Se cargo el registro satisfactoriamente")
            Finally
                dbConnection.Close()
            End Try
        End If

        ' Reached after a successful insert or in TestMode. The duplicate path leaves through Exit
        ' Sub and an exception leaves through e.Error, both after Finally has closed the
        ' connection.
        dbConnection.Dispose()
        sbSelect = Nothing
        sbInsert = Nothing

    End Sub

    ''' <summary>
    ''' Runs after DoWork ends, whether it finished or threw, so the button is always re-enabled;
    ''' an error is shown.
    ''' </summary>
    Private Sub BackgroundWorkerINSERT_RunWorkerCompleted(ByVal sender As System.Object, _
                                                    ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                                                    Handles BackgroundWorkerINSERT.RunWorkerCompleted

        If Not e.Error Is Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical)

        ButtonCreateFunction(True)

    End Sub

    Private Sub BackgroundWorkerDELETE_DoWork(ByVal sender As System.Object, _
                                              ByVal e As System.ComponentModel.DoWorkEventArgs) _
                                              Handles BackgroundWorkerDELETE.DoWork

        ' Builds " DELETE FROM T WHERE Id=@pk" from the same key search the insert uses, with the
        ' key value bound as a parameter.
        Dim dbConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim sbDELETE As New System.Text.StringBuilder()
        sbDELETE.Append(" DELETE FROM ")
        sbDELETE.Append(DBTable)
        sbDELETE.Append(" WHERE ")
        Dim formControl As Control
        Dim DatabaseFieldPK As String = Nothing
        Dim KeyValuePK As String = Nothing

        ' The confirmation box has only just closed, and no form may be active yet, so the fields
        ' come from the form that holds this control.
        For Each formControl In Me.ParentForm.Controls
            If formControl.ProductName.StartsWith("TextBoxControl") Then
                Dim txtBox As TextBoxControl.TextBoxControl = formControl
                If txtBox.DBField <> Nothing And txtBox.ControlAssociated = Me.Name _
                And txtBox.Name = vPK Then
                    DatabaseFieldPK = txtBox.DBField
                    KeyValuePK = txtBox.TextboxValue
                    Exit For
                End If
            End If
        Next

        sbDELETE.Append(DatabaseFieldPK & "=" & "@pk")

        If TestMode Then
            MsgBox(sbDELETE.ToString)
        Else
            Dim Cmd As New SqlCommand(sbDELETE.ToString, dbConnection)
            ' Appending "" binds an empty string rather than Nothing when the key box is empty or
            ' no key box was found.
            Cmd.Parameters.AddWithValue("@pk", KeyValuePK & "")
            dbConnection.Open()
            Try
                Cmd.ExecuteNonQuery()
            Finally
                dbConnection.Close()
            End Try
        End If
        dbConnection.Dispose()
        sbDELETE = Nothing

    End Sub

    Private Sub bnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnDelete.Click
        ' Only OK starts the worker, and the delete button stays disabled until its
        ' RunWorkerCompleted re-enables it, so two deletes cannot overlap.
        If MsgBox("Confirm that you want to delete this record", MsgBoxStyle.OkCancel, "Confirm") = MsgBoxResult.Ok Then
            BackgroundWorkerDELETE.RunWorkerAsync()
            ButtonDeleteFunction(False)
        Else
            MsgBox("Operation Aborted", MsgBoxStyle.OkOnly, "Aborted")
        End If
    End Sub

    Private Sub BackgroundWorkerDELETE_RunWorkerCompleted(ByVal sender As System.Object, _
                                                          ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                                                          Handles BackgroundWorkerDELETE.RunWorkerCompleted
        ' Any exception from the delete, such as a failed Open or command, arrives through e.Error
        ' and is shown before the button is re-enabled.
        If Not e.Error Is Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        ButtonDeleteFunction(True)
    End Sub
End Class
