<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextBoxControl
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextBoxControl))
        Me.textbox = New System.Windows.Forms.TextBox
        Me.label = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblField = New System.Windows.Forms.Label
        Me.img = New System.Windows.Forms.PictureBox
        Me.ImageList1616 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'textbox
        '
        Me.textbox.Location = New System.Drawing.Point(113, 3)
        Me.textbox.Name = "textbox"
        Me.textbox.Size = New System.Drawing.Size(111, 20)
        Me.textbox.TabIndex = 0
        '
        'label
        '
        Me.label.AutoSize = True
        Me.label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label.Location = New System.Drawing.Point(3, 0)
        Me.label.Name = "label"
        Me.label.Size = New System.Drawing.Size(104, 26)
        Me.label.TabIndex = 2
        Me.label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.48485!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.51515!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblField, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.textbox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.label, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.img, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 63.41463!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(367, 26)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.Location = New System.Drawing.Point(265, 0)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(0, 13)
        Me.lblField.TabIndex = 4
        '
        'img
        '
        Me.img.Location = New System.Drawing.Point(230, 3)
        Me.img.Name = "img"
        Me.img.Size = New System.Drawing.Size(24, 20)
        Me.img.TabIndex = 1
        Me.img.TabStop = False
        Me.img.Visible = False
        '
        'ImageList1616
        '
        Me.ImageList1616.ImageStream = CType(resources.GetObject("ImageList1616.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1616.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1616.Images.SetKeyName(0, "error.png")
        '
        'TextBoxControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TextBoxControl"
        Me.Size = New System.Drawing.Size(372, 28)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents textbox As System.Windows.Forms.TextBox
    Friend WithEvents img As System.Windows.Forms.PictureBox
    Friend WithEvents label As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageList1616 As System.Windows.Forms.ImageList
    Friend WithEvents lblField As System.Windows.Forms.Label


End Class
