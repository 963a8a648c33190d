''' <summary>
''' Combines a label, a text box and an image indicator into one composite control, and exposes
''' designer-visible properties that mostly pass straight through to those child controls.
''' ControlAssociated and DBField are plain strings kept in private fields, and nothing in this
''' class reads them. The focus events run a simple empty-field check. Gaining focus hides the
''' warning image, clears lblField and highlights the box. Losing focus restores the system window
''' colour and, if the text is empty, shows the image and writes a message built from the label text
''' into lblField.
''' </summary>
Public Class TextBoxControl

    Private vControlAssociated As String
    Private vCampoBD As String

    <System.ComponentModel.Category("My Properties - Label"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Label Name")> _
    Public Property LabelName() As String
        Get
            Return label.Name
        End Get
        Set(ByVal value As String)
            label.Name = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - TextBox"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("TextBox Value")> _
    Public Property TextboxName() As String
        Get
            Return textbox.Name
        End Get
        Set(ByVal value As String)
            textbox.Name = value
        End Set
    End Property

    <System.ComponentModel.Description("TextBox Value"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Category("My Properties - TextBox")> _
    Public Property TextboxValue() As String
        Get
            ' The button controls read it from their background workers, so it is read on the UI
            ' thread that owns the text box.
            If textbox.InvokeRequired Then Return CStr(Me.Invoke(New Func(Of String)(Function() textbox.Text)))
            ' This is the same-thread path: the calling thread already owns the text box, so Text
            ' can be read directly.
            Return textbox.Text
        End Get
        Set(ByVal value As String)
            textbox.Text = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - Label"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Label Value")> _
    Public Property LabelValue() As String
        Get
            Return label.Text
        End Get
        Set(ByVal value As String)
            label.Text = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - Validation"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Empty Field Image")> _
    Public Property ImageEmptyField() As System.Drawing.Image
        Get
            ' The first read with no image assigned stores entry 0 of ImageList1616 in img. Later
            ' reads then return that same image rather than Nothing.
            If img.Image Is Nothing Then
                img.Image = ImageList1616.Images(0)
            End If
            Return img.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            img.Image = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - TextBox"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("TextBox BackColor")> _
    Public Property TextboxBackColor() As System.Drawing.Color
        Get
            Return textbox.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            textbox.BackColor = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - TextBox"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("TextBox Read-Only")> _
    Public Property TextBoxReadOnly() As Boolean
        Get
            Return textbox.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            textbox.ReadOnly = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - Connectivity"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("ControlQuery Associated")> _
    Public Property ControlAssociated() As String
        Get
            Return vControlAssociated
        End Get
        Set(ByVal value As String)
            vControlAssociated = value
        End Set
    End Property

    <System.ComponentModel.Category("My Properties - Database"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Database Field")> _
    Public Property DBField() As String
        Get
            Return vCampoBD
        End Get
        Set(ByVal value As String)
            vCampoBD = value
        End Set
    End Property

    Private Sub textbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textbox.GotFocus
        ' This clears the warning state that LostFocus left behind, so the user never sees the
        ' empty-field message while editing.
        img.Visible = False
        lblField.Text = Nothing
        textbox.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub textbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textbox.LostFocus
        ' VB treats Nothing as an empty string in a string comparison. So "" takes the Else
        ' branch, and any non-empty text, even "  ", takes this branch.
        If textbox.Text <> Nothing Then
            img.Visible = False
            ' Both branches reset the colour through the property, which writes textbox.BackColor.
            ' This undoes the LightSteelBlue highlight from GotFocus.
            TextboxBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            textbox.BackColor = TextboxBackColor
        Else
            img.Visible = True
            TextboxBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            textbox.BackColor = TextboxBackColor
            ' The message comes from the label's text, not its name. For example, a LabelValue of
            ' "Surname" produces "Surname empty.".
            lblField.Text = LabelValue & " empty."
        End If
    End Sub

End Class
