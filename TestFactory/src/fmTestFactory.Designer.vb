<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmTestFactory
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmTestFactory))
        Me.bnAccept = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxControl2 = New TextBoxControl.TextBoxControl()
        Me.TextBoxControl1 = New TextBoxControl.TextBoxControl()
        Me.ButtonsControl1 = New ButtonsControl.ButtonsControl()
        Me.SuspendLayout()
        '
        'bnAccept
        '
        Me.bnAccept.Location = New System.Drawing.Point(433, 12)
        Me.bnAccept.Name = "bnAccept"
        Me.bnAccept.Size = New System.Drawing.Size(75, 23)
        Me.bnAccept.TabIndex = 6
        Me.bnAccept.Text = "Accept"
        Me.bnAccept.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Created by: Ing. Juan Pérez Gómez."
        '
        'TextBoxControl2
        '
        Me.TextBoxControl2.ControlAssociated = "ButtonsControl1"
        Me.TextBoxControl2.DBField = "Email"
        Me.TextBoxControl2.ImageEmptyField = CType(resources.GetObject("TextBoxControl2.ImageEmptyField"), System.Drawing.Image)
        Me.TextBoxControl2.LabelName = "label"
        Me.TextBoxControl2.LabelValue = "Correo"
        Me.TextBoxControl2.Location = New System.Drawing.Point(12, 94)
        Me.TextBoxControl2.Name = "TextBoxControl2"
        Me.TextBoxControl2.Size = New System.Drawing.Size(376, 28)
        Me.TextBoxControl2.TabIndex = 9
        Me.TextBoxControl2.TextboxBackColor = System.Drawing.SystemColors.Window
        Me.TextBoxControl2.TextboxName = "textbox"
        Me.TextBoxControl2.TextBoxReadOnly = False
        '
        'TextBoxControl1
        '
        Me.TextBoxControl1.ControlAssociated = "ButtonsControl1"
        Me.TextBoxControl1.DBField = "NombreCompleto"
        Me.TextBoxControl1.ImageEmptyField = CType(resources.GetObject("TextBoxControl1.ImageEmptyField"), System.Drawing.Image)
        Me.TextBoxControl1.LabelName = "label"
        Me.TextBoxControl1.LabelValue = "Nombre"
        Me.TextBoxControl1.Location = New System.Drawing.Point(12, 60)
        Me.TextBoxControl1.Name = "TextBoxControl1"
        Me.TextBoxControl1.Size = New System.Drawing.Size(376, 28)
        Me.TextBoxControl1.TabIndex = 8
        Me.TextBoxControl1.TextboxBackColor = System.Drawing.SystemColors.Window
        Me.TextBoxControl1.TextboxName = "textbox"
        Me.TextBoxControl1.TextBoxReadOnly = False
        '
        'ButtonsControl1
        '
        Me.ButtonsControl1.ConnectionString = "data source=dbserver.example\SQLEXPRESS;User ID=test;Password=<password>;Initial Catalog=" & _
            "TESTDB;Connection TimeOut=60;"
        Me.ButtonsControl1.DBTable = "Contacto"
        Me.ButtonsControl1.Location = New System.Drawing.Point(12, 12)
        Me.ButtonsControl1.Name = "ButtonsControl1"
        Me.ButtonsControl1.PrimaryKey = "TextBoxControl1"
        Me.ButtonsControl1.Size = New System.Drawing.Size(209, 38)
        Me.ButtonsControl1.TabIndex = 7
        '
        'fmTestFactory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(520, 155)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBoxControl2)
        Me.Controls.Add(Me.TextBoxControl1)
        Me.Controls.Add(Me.ButtonsControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bnAccept)
        Me.Name = "fmTestFactory"
        Me.Text = "Create Contact"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bnAccept As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonsControl1 As ButtonsControl.ButtonsControl
    Friend WithEvents TextBoxControl1 As TextBoxControl.TextBoxControl
    Friend WithEvents TextBoxControl2 As TextBoxControl.TextBoxControl

End Class
