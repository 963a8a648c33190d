''' <summary>
''' Example host for ControlQuerys: its INSERT button writes the two boxes linked to it by
''' ControlAssociated into Contacto.
''' </summary>
Public Class fmControlQuerysExample
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The host control that the two boxes below link to by name. The test expects its INSERT to
    ''' list NombreCompleto before Email, the order in which these boxes are added to the form.
    ''' </summary>
    Friend ControlQuerys1 As New ControlQuerys.ControlQuerys()
    Friend TextBoxControl1 As New TextBoxControl.TextBoxControl()
    Friend TextBoxControl2 As New TextBoxControl.TextBoxControl()

    Public Sub New()
        Me.ControlQuerys1.Name = "ControlQuerys1"
        ' The tests read this connection string back from the control and query Contacto with it,
        ' so the database it names must hold that table with NombreCompleto and Email columns.
        Me.ControlQuerys1.ConnectionString = "data source=dbserver.example\SQLEXPRESS;User ID=test;Password=<password>;Initial Catalog=" & _
            "TESTDB;Connection TimeOut=60;"
        Me.ControlQuerys1.DBTable = "Contacto"
        Me.ControlQuerys1.Location = New System.Drawing.Point(12, 12)
        Me.TextBoxControl1.Name = "TextBoxControl1"
        ' This value must match the Name set for ControlQuerys1. A box whose ControlAssociated
        ' names another control is left out of the INSERT, as the test with "OtherQuerys" shows.
        Me.TextBoxControl1.ControlAssociated = "ControlQuerys1"
        Me.TextBoxControl1.DBField = "NombreCompleto"
        Me.TextBoxControl1.LabelValue = "Nombre"
        Me.TextBoxControl1.Location = New System.Drawing.Point(12, 60)
        Me.TextBoxControl2.Name = "TextBoxControl2"
        Me.TextBoxControl2.ControlAssociated = "ControlQuerys1"
        Me.TextBoxControl2.DBField = "Email"
        Me.TextBoxControl2.LabelValue = "Correo"
        Me.TextBoxControl2.Location = New System.Drawing.Point(12, 94)
        Me.ClientSize = New System.Drawing.Size(520, 135)
        ' The boxes go on the same form as ControlQuerys1, which is where its test mode looks for
        ' linked boxes.
        Me.Controls.AddRange(New Control() {Me.ControlQuerys1, Me.TextBoxControl1, Me.TextBoxControl2})
        Me.Text = "ControlQuerys Example"
    End Sub
End Class
