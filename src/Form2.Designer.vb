<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label_TF = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(110, 145)
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.BackgroundImage = CType(resources.GetObject("Button_OK.BackgroundImage"), System.Drawing.Image)
        Me.Button_OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OK.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_OK.Image = CType(resources.GetObject("Button_OK.Image"), System.Drawing.Image)
        Me.Button_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OK.Location = New System.Drawing.Point(13, 170)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(158, 59)
        Me.Button_OK.TabIndex = 38
        Me.Button_OK.Text = "Wyślij do wskazanej granicy"
        Me.Button_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"301040#OC w Koroszczynie", "301060#OC w Terespolu", "301060#OC Drogowy w Terespolu", "301070#OC w Sławatyczach", "302060#OC w Dorohusku", "302060#OC Drogowy w Dorohusku", "303020#OC w Hrebennem", "303040#OC w Hrubieszowie", "303040#OC w Zosinie", "311020#OC Kolejowy w Kuźnicy", "311030#OC Drogowy w Kuźnicy", "311060#OC w Połowcach", "311060#OC w Połowcach - MW Białowieża", "311070#OC w Bobrownikach", "321010#OC Basen V w Gdyni", "321030#OC Baza Kontenerowa w Gdyni", "321010#OC we Władysławowie", "322050#OC Port Lotniczy Gdańsk-Rębiechowo", "322080#OC Terminal Kontenerowy w Gdańsku", "323010#OC w Słupsku", "331050#OC Port Lotn.Katowice-Pyrzowice", "351030#OC Port Lotniczy Kraków - Balice", "362040#OC Lublinek", "371030#OC w Bezledach", "371060#OC w Gołdapi", "372030#OC w Braniewie", "372030#OC w Gronowie", "372050#OC w Grzechotkach", "391030#OC Port Lotniczy Poznań-Ławica", "401040#OC Kolejowy w Przemyślu", "401030#OC w Medyce", "401060#OC w Korczowej", "402020#OC Port Lotn.Rzeszów-Jasionka", "404030#OC w Krościenku", "421030#OC Nabrzeże Łasztownia w Szczecinie", "421050#OC Port Lotniczy Szczecin-Goleniów", "421080#OC w Świnoujściu", "422020#OC w Kołobrzegu", "431020#Miejsce Wyznaczone Port Lotniczy Bydgoszcz", "443010#OC Osobowy w Warszawie", "443050#OC Port Lotniczy Warszawa Modlin", "451040#OC Osob. Port Lot. Wrocław-Strachowice"})
        Me.ComboBox1.Location = New System.Drawing.Point(12, 134)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(329, 21)
        Me.ComboBox1.TabIndex = 39
        '
        'Label_TF
        '
        Me.Label_TF.BackColor = System.Drawing.Color.Transparent
        Me.Label_TF.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_TF.Location = New System.Drawing.Point(31, 9)
        Me.Label_TF.Name = "Label_TF"
        Me.Label_TF.Size = New System.Drawing.Size(285, 44)
        Me.Label_TF.TabIndex = 92
        Me.Label_TF.Text = "PA/0000/1999"
        Me.Label_TF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"301040#OC w Koroszczynie", "301060#OC w Terespolu", "301060#OC Drogowy w Terespolu", "301070#OC w Sławatyczach", "302060#OC w Dorohusku", "302060#OC Drogowy w Dorohusku", "303020#OC w Hrebennem", "303040#OC w Hrubieszowie", "303040#OC w Zosinie", "311020#OC Kolejowy w Kuźnicy", "311030#OC Drogowy w Kuźnicy", "311060#OC w Połowcach", "311060#OC w Połowcach - MW Białowieża", "311070#OC w Bobrownikach", "321010#OC Basen V w Gdyni", "321030#OC Baza Kontenerowa w Gdyni", "321010#OC we Władysławowie", "322050#OC Port Lotniczy Gdańsk-Rębiechowo", "322080#OC Terminal Kontenerowy w Gdańsku", "323010#OC w Słupsku", "331050#OC Port Lotn.Katowice-Pyrzowice", "351030#OC Port Lotniczy Kraków - Balice", "362040#OC Lublinek", "371030#OC w Bezledach", "371060#OC w Gołdapi", "372030#OC w Braniewie", "372030#OC w Gronowie", "372050#OC w Grzechotkach", "391030#OC Port Lotniczy Poznań-Ławica", "401040#OC Kolejowy w Przemyślu", "401030#OC w Medyce", "401060#OC w Korczowej", "402020#OC Port Lotn.Rzeszów-Jasionka", "404030#OC w Krościenku", "421030#OC Nabrzeże Łasztownia w Szczecinie", "421050#OC Port Lotniczy Szczecin-Goleniów", "421080#OC w Świnoujściu", "422020#OC w Kołobrzegu", "431020#Miejsce Wyznaczone Port Lotniczy Bydgoszcz", "443010#OC Osobowy w Warszawie", "443050#OC Port Lotniczy Warszawa Modlin", "451040#OC Osob. Port Lot. Wrocław-Strachowice"})
        Me.ComboBox2.Location = New System.Drawing.Point(12, 84)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(329, 21)
        Me.ComboBox2.TabIndex = 93
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Lista przejść granicznych"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 13)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Preferowane przejścia graniczne"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(182, 170)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(158, 59)
        Me.Button1.TabIndex = 96
        Me.Button1.Text = "Wyślij do wszystkich przejść granicznych"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(353, 242)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label_TF)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.Text = "Wybierz przejście graniczne"
        Me.Controls.SetChildIndex(Me.Button_OK, 0)
        Me.Controls.SetChildIndex(Me.ComboBox1, 0)
        Me.Controls.SetChildIndex(Me.Label_TF, 0)
        Me.Controls.SetChildIndex(Me.ComboBox2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Label_TF As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
