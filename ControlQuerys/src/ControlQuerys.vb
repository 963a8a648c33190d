' Builds a parameterized SQL INSERT from the TextBoxControl controls on the parent form whose
' ControlAssociated equals this control's Name, and runs it on a BackgroundWorker when the insert
' button is clicked. The column list and the @p placeholders come from two passes over the same
' Controls collection with the same filter, so the nth column pairs with the nth parameter. With
' TestMode on, the built text is shown in a message box and no connection is made. The button is
' disabled when the work starts and enabled again when the worker completes.
Imports System.Data.SqlClient
Imports System.Text
Imports TextBoxControl

Public Class ControlQuerys

    Private vConnectionString As String
    Private vDBTable As String
    Private vTestMode As Boolean

    <System.ComponentModel.DefaultValue(""), _
     System.ComponentModel.Description("Connection String"), _
     System.ComponentModel.Category("My Properties - Database")> _
    Public Property ConnectionString() As String
        Get
            Return vConnectionString
        End Get
        Set(ByVal Value As String)
            vConnectionString = Value
        End Set
    End Property

    <System.ComponentModel.Description("Database Table"), _
     System.ComponentModel.DefaultValue(""), _
     System.ComponentModel.Category("My Properties - Database")> _
    Public Property DBTable() As String
        Get
            Return vDBTable
        End Get
        Set(ByVal Value As String)
            vDBTable = Value
        End Set
    End Property

    <System.ComponentModel.Description("TestMode: FALSE made a Database connection and execute an INSERT QUERY, TRUE display a messagebox with INSERT QUERY"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Category("My Properties - Debug")> _
   Public Property TestMode() As Boolean
        Get
            Return vTestMode
        End Get
        Set(ByVal Value As Boolean)
            vTestMode = Value
        End Set
    End Property

    Public Delegate Sub CreateButtonCallback(ByVal desicion As Boolean)

    Private Sub ButtonCreateFunction(ByVal desicion As Boolean)

        ' When called from a thread other than the one that owns the button, the method calls
        ' itself again through Invoke on the UI thread.
        If (Me.bnInsert.InvokeRequired) Then
            Dim d As New CreateButtonCallback(AddressOf ButtonCreateFunction)
            Me.Invoke(d, New Object() {desicion})
        Else
            Me.bnInsert.Enabled = desicion
        End If

    End Sub

    Private Sub bnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnInsert.Click

        ' RunWorkerAsync throws if the worker is still busy, so disabling the button keeps a
        ' second click from reaching this call while an insert runs.
        BackgroundWorker.RunWorkerAsync()
        ButtonCreateFunction(False)

    End Sub

    Private Sub BackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork

        Dim strQuery As StringBuilder = New StringBuilder

        'Begin INSERT Query
        strQuery.Append(" INSERT INTO ")
        strQuery.Append(Me.DBTable)
        strQuery.Append(" ( ")

        Dim lobjBoxText As Control
        Dim lobjBoxTextCtl, lobjBoxTextPer As TextBoxControl.TextBoxControl

        'Insert DBField
        ' The fields come from the form that holds this control, as the user may have turned to
        ' another window, so that another form or none is active.
        For Each lobjBoxText In Me.ParentForm.Controls
            ' Only controls whose ProductName starts with this prefix are cast to TextBoxControl.
            If lobjBoxText.ProductName.StartsWith("TextBoxControl") Then
                lobjBoxTextCtl = lobjBoxText
                'Get only if DBField and ControlAssociated <> nothing and same Control
                If lobjBoxTextCtl.DBField <> Nothing And lobjBoxTextCtl.ControlAssociated = Me.Name Then
                    strQuery.Append(lobjBoxTextCtl.DBField + ",")
                End If
            End If
        Next
        ' Drops the comma after the last field, so with fields Name and Age on table T the text
        ' reads " INSERT INTO T ( Name,Age ) ".
        strQuery.Remove(strQuery.Length - 1, 1)
        strQuery.Append(" ) ")

        'Insert Values
        strQuery.Append(" VALUES ")
        strQuery.Append(" ( ")

        ' Placeholders are numbered from zero, so the second matching control gets @p1 both in the
        ' VALUES list and in the parameter list.
        Dim lintParam As Integer = 0
        Dim lobjParams As New List(Of SqlParameter)

        'Insert DBValues
        For Each lobjBoxText In Me.ParentForm.Controls
            If lobjBoxText.ProductName.StartsWith("TextBoxControl") Then
                lobjBoxTextPer = lobjBoxText
                'Get only if DBField and ControlAssociated <> nothing and same Control
                If lobjBoxTextPer.DBField <> Nothing And lobjBoxTextPer.ControlAssociated = Me.Name Then
                    strQuery.Append("@p" & lintParam.ToString() & ",")
                    ' Concatenating with "" turns a Nothing value into an empty string, so every
                    ' parameter gets a value.
                    lobjParams.Add(New SqlParameter("@p" & lintParam.ToString(), lobjBoxTextPer.TextboxValue & ""))
                    lintParam += 1
                End If
            End If
        Next
        strQuery.Remove(strQuery.Length - 1, 1)
        strQuery.Append(" ) ")

        If TestMode Then

            MsgBox(strQuery.ToString)

        Else

            'Conection a Data Base
            Dim cn As SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(Me.ConnectionString)
            Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(strQuery.ToString, cn)
            cmd.Parameters.AddRange(lobjParams.ToArray())

            ' Only the execute call is inside the Try block, and Finally closes the connection
            ' even when execution throws. Such an exception then reaches RunWorkerCompleted
            ' through e.Error.
            cn.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                cn.Close()
            End Try
            ' The success message is reached only when ExecuteNonQuery did not throw.
            MsgBox("Se cargo el registro satisfactoriamente")

        End If

    End Sub

    Private Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted

        ' Exceptions raised in DoWork arrive here through e.Error, and the button is enabled again
        ' whether or not one occurred.
        If Not e.Error Is Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical)

        ButtonCreateFunction(True)

    End Sub

End Class
