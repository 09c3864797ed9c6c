<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Wczytaj_XLS = New System.Windows.Forms.Button()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Button_Wczytaj_XML = New System.Windows.Forms.Button()
        Me.ComboBox_Rejestr = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox_Raport = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(176, 232)
        '
        'Button_Wczytaj_XLS
        '
        Me.Button_Wczytaj_XLS.BackgroundImage = CType(resources.GetObject("Button_Wczytaj_XLS.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj_XLS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj_XLS.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj_XLS.Image = CType(resources.GetObject("Button_Wczytaj_XLS.Image"), System.Drawing.Image)
        Me.Button_Wczytaj_XLS.Location = New System.Drawing.Point(29, 185)
        Me.Button_Wczytaj_XLS.Name = "Button_Wczytaj_XLS"
        Me.Button_Wczytaj_XLS.Size = New System.Drawing.Size(157, 58)
        Me.Button_Wczytaj_XLS.TabIndex = 79
        Me.Button_Wczytaj_XLS.Text = "Otwórz plik XLS"
        Me.Button_Wczytaj_XLS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj_XLS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj_XLS.UseVisualStyleBackColor = True
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(29, 267)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(319, 58)
        Me.Button_Zapisz.TabIndex = 78
        Me.Button_Zapisz.Text = "Rozpocznij import"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Enabled = False
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton1.Location = New System.Drawing.Point(43, 41)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(219, 17)
        Me.RadioButton1.TabIndex = 83
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Identyfikacja kontrahenta po nr rachunku"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton2.Enabled = False
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton2.Location = New System.Drawing.Point(269, 41)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton2.TabIndex = 84
        Me.RadioButton2.Text = "po NIP-ie"
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'Button_Wczytaj_XML
        '
        Me.Button_Wczytaj_XML.BackgroundImage = CType(resources.GetObject("Button_Wczytaj_XML.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj_XML.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj_XML.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj_XML.Image = CType(resources.GetObject("Button_Wczytaj_XML.Image"), System.Drawing.Image)
        Me.Button_Wczytaj_XML.Location = New System.Drawing.Point(192, 185)
        Me.Button_Wczytaj_XML.Name = "Button_Wczytaj_XML"
        Me.Button_Wczytaj_XML.Size = New System.Drawing.Size(156, 58)
        Me.Button_Wczytaj_XML.TabIndex = 89
        Me.Button_Wczytaj_XML.Text = "Otwórz plik ING XML"
        Me.Button_Wczytaj_XML.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj_XML.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj_XML.UseVisualStyleBackColor = True
        '
        'ComboBox_Rejestr
        '
        Me.ComboBox_Rejestr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Rejestr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Rejestr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComboBox_Rejestr.FormattingEnabled = True
        Me.ComboBox_Rejestr.Items.AddRange(New Object() {"Sprzedaż", "Zakup"})
        Me.ComboBox_Rejestr.Location = New System.Drawing.Point(29, 96)
        Me.ComboBox_Rejestr.Name = "ComboBox_Rejestr"
        Me.ComboBox_Rejestr.Size = New System.Drawing.Size(319, 24)
        Me.ComboBox_Rejestr.TabIndex = 86
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(30, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Rejestr kasowo / bankowy"
        '
        'ComboBox_Raport
        '
        Me.ComboBox_Raport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Raport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Raport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComboBox_Raport.FormattingEnabled = True
        Me.ComboBox_Raport.Items.AddRange(New Object() {"Sprzedaż", "Zakup"})
        Me.ComboBox_Raport.Location = New System.Drawing.Point(29, 146)
        Me.ComboBox_Raport.Name = "ComboBox_Raport"
        Me.ComboBox_Raport.Size = New System.Drawing.Size(319, 24)
        Me.ComboBox_Raport.TabIndex = 88
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(30, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 13)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "Raport kasowo / bankowy"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 369)
        Me.Controls.Add(Me.Button_Wczytaj_XML)
        Me.Controls.Add(Me.ComboBox_Raport)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox_Rejestr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Button_Wczytaj_XLS)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(380, 375)
        Me.MinimumSize = New System.Drawing.Size(380, 375)
        Me.Name = "Form1"
        Me.Text = "sdsd"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj_XLS, 0)
        Me.Controls.SetChildIndex(Me.RadioButton1, 0)
        Me.Controls.SetChildIndex(Me.RadioButton2, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Rejestr, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Raport, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj_XML, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button_Wczytaj_XLS As System.Windows.Forms.Button
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents ComboBox_Rejestr As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox_Raport As System.Windows.Forms.ComboBox
    Public WithEvents Button_Wczytaj_XML As System.Windows.Forms.Button
End Class
