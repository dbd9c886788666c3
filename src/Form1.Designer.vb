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
        Me.Button_Wczytaj = New System.Windows.Forms.Button()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Button_Eksportuj_Atrybuty = New System.Windows.Forms.Button()
        Me.RadioButton_Towary_Pionowo = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Towary_Poziomo = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_Towary_Pionowo = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_Towary_Poziomo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_Import_Lista = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_Pozycje_Listy = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_Towaru_Kontrahenta = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_Towaru_Kontrahenta = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox_Bazy_Wielofirmowosc = New System.Windows.Forms.ComboBox()
        Me.LinkLabel_ST_Pionowo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_ST_Pionowo = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_ST_Poziomo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_ST_Poziomo = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel_Wyp_Poziomo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_Wyp_Poziomo = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_Wyp_Pionowo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_Wyp_Pionowo = New System.Windows.Forms.RadioButton()
        Me.LinkLabel_Kontrahenta_Poziomo = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_Kontrahenta_Pionowo = New System.Windows.Forms.LinkLabel()
        Me.RadioButton_Kontrahenta_Poziomo = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Kontrahenta_Pionowo = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(66, 66)
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Wczytaj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(12, 420)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(467, 58)
        Me.Button_Wczytaj.TabIndex = 84
        Me.Button_Wczytaj.Text = "Otwórz plik XLS"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(192, 484)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(287, 58)
        Me.Button_Zapisz.TabIndex = 83
        Me.Button_Zapisz.Text = "Rozpocznij import"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Button_Eksportuj_Atrybuty
        '
        Me.Button_Eksportuj_Atrybuty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Eksportuj_Atrybuty.BackgroundImage = CType(resources.GetObject("Button_Eksportuj_Atrybuty.BackgroundImage"), System.Drawing.Image)
        Me.Button_Eksportuj_Atrybuty.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Eksportuj_Atrybuty.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Eksportuj_Atrybuty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Eksportuj_Atrybuty.Image = CType(resources.GetObject("Button_Eksportuj_Atrybuty.Image"), System.Drawing.Image)
        Me.Button_Eksportuj_Atrybuty.Location = New System.Drawing.Point(12, 484)
        Me.Button_Eksportuj_Atrybuty.Name = "Button_Eksportuj_Atrybuty"
        Me.Button_Eksportuj_Atrybuty.Size = New System.Drawing.Size(174, 58)
        Me.Button_Eksportuj_Atrybuty.TabIndex = 85
        Me.Button_Eksportuj_Atrybuty.Text = "Eksportuj atrybuty"
        Me.Button_Eksportuj_Atrybuty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Eksportuj_Atrybuty.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Eksportuj_Atrybuty.UseVisualStyleBackColor = True
        '
        'RadioButton_Towary_Pionowo
        '
        Me.RadioButton_Towary_Pionowo.AutoSize = True
        Me.RadioButton_Towary_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Towary_Pionowo.Checked = True
        Me.RadioButton_Towary_Pionowo.Location = New System.Drawing.Point(10, 28)
        Me.RadioButton_Towary_Pionowo.Name = "RadioButton_Towary_Pionowo"
        Me.RadioButton_Towary_Pionowo.Size = New System.Drawing.Size(240, 17)
        Me.RadioButton_Towary_Pionowo.TabIndex = 86
        Me.RadioButton_Towary_Pionowo.TabStop = True
        Me.RadioButton_Towary_Pionowo.Text = "Atrybuty towarowe - układ pionowy atrybutów"
        Me.RadioButton_Towary_Pionowo.UseVisualStyleBackColor = False
        '
        'RadioButton_Towary_Poziomo
        '
        Me.RadioButton_Towary_Poziomo.AutoSize = True
        Me.RadioButton_Towary_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Towary_Poziomo.Location = New System.Drawing.Point(306, 28)
        Me.RadioButton_Towary_Poziomo.Name = "RadioButton_Towary_Poziomo"
        Me.RadioButton_Towary_Poziomo.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_Towary_Poziomo.TabIndex = 87
        Me.RadioButton_Towary_Poziomo.Text = "układ poziomy atrybutów"
        Me.RadioButton_Towary_Poziomo.UseVisualStyleBackColor = False
        '
        'LinkLabel_Towary_Pionowo
        '
        Me.LinkLabel_Towary_Pionowo.AutoSize = True
        Me.LinkLabel_Towary_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Towary_Pionowo.Location = New System.Drawing.Point(34, 52)
        Me.LinkLabel_Towary_Pionowo.Name = "LinkLabel_Towary_Pionowo"
        Me.LinkLabel_Towary_Pionowo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Towary_Pionowo.TabIndex = 88
        Me.LinkLabel_Towary_Pionowo.TabStop = True
        Me.LinkLabel_Towary_Pionowo.Text = "Przykład XLS"
        '
        'LinkLabel_Towary_Poziomo
        '
        Me.LinkLabel_Towary_Poziomo.AutoSize = True
        Me.LinkLabel_Towary_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Towary_Poziomo.Location = New System.Drawing.Point(340, 52)
        Me.LinkLabel_Towary_Poziomo.Name = "LinkLabel_Towary_Poziomo"
        Me.LinkLabel_Towary_Poziomo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Towary_Poziomo.TabIndex = 89
        Me.LinkLabel_Towary_Poziomo.TabStop = True
        Me.LinkLabel_Towary_Poziomo.Text = "Przykład XLS"
        '
        'RadioButton_Import_Lista
        '
        Me.RadioButton_Import_Lista.AutoSize = True
        Me.RadioButton_Import_Lista.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Import_Lista.Location = New System.Drawing.Point(11, 227)
        Me.RadioButton_Import_Lista.Name = "RadioButton_Import_Lista"
        Me.RadioButton_Import_Lista.Size = New System.Drawing.Size(158, 17)
        Me.RadioButton_Import_Lista.TabIndex = 90
        Me.RadioButton_Import_Lista.Text = "Import pozycji listy atrybutów"
        Me.RadioButton_Import_Lista.UseVisualStyleBackColor = False
        '
        'LinkLabel_Pozycje_Listy
        '
        Me.LinkLabel_Pozycje_Listy.AutoSize = True
        Me.LinkLabel_Pozycje_Listy.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Pozycje_Listy.Location = New System.Drawing.Point(35, 247)
        Me.LinkLabel_Pozycje_Listy.Name = "LinkLabel_Pozycje_Listy"
        Me.LinkLabel_Pozycje_Listy.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Pozycje_Listy.TabIndex = 91
        Me.LinkLabel_Pozycje_Listy.TabStop = True
        Me.LinkLabel_Pozycje_Listy.Text = "Przykład XLS"
        '
        'RadioButton_Towaru_Kontrahenta
        '
        Me.RadioButton_Towaru_Kontrahenta.AutoSize = True
        Me.RadioButton_Towaru_Kontrahenta.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Towaru_Kontrahenta.Location = New System.Drawing.Point(11, 78)
        Me.RadioButton_Towaru_Kontrahenta.Name = "RadioButton_Towaru_Kontrahenta"
        Me.RadioButton_Towaru_Kontrahenta.Size = New System.Drawing.Size(272, 17)
        Me.RadioButton_Towaru_Kontrahenta.TabIndex = 92
        Me.RadioButton_Towaru_Kontrahenta.Text = "Atrybuty kontrahenta (prypisane do towaru - zależne)"
        Me.RadioButton_Towaru_Kontrahenta.UseVisualStyleBackColor = False
        '
        'LinkLabel_Towaru_Kontrahenta
        '
        Me.LinkLabel_Towaru_Kontrahenta.AutoSize = True
        Me.LinkLabel_Towaru_Kontrahenta.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Towaru_Kontrahenta.Location = New System.Drawing.Point(35, 98)
        Me.LinkLabel_Towaru_Kontrahenta.Name = "LinkLabel_Towaru_Kontrahenta"
        Me.LinkLabel_Towaru_Kontrahenta.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Towaru_Kontrahenta.TabIndex = 93
        Me.LinkLabel_Towaru_Kontrahenta.TabStop = True
        Me.LinkLabel_Towaru_Kontrahenta.Text = "Przykład XLS"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(20, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 101
        Me.Label5.Text = "Importuj do firmy"
        '
        'ComboBox_Bazy_Wielofirmowosc
        '
        Me.ComboBox_Bazy_Wielofirmowosc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Bazy_Wielofirmowosc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Bazy_Wielofirmowosc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Bazy_Wielofirmowosc.FormattingEnabled = True
        Me.ComboBox_Bazy_Wielofirmowosc.Location = New System.Drawing.Point(109, 37)
        Me.ComboBox_Bazy_Wielofirmowosc.Name = "ComboBox_Bazy_Wielofirmowosc"
        Me.ComboBox_Bazy_Wielofirmowosc.Size = New System.Drawing.Size(370, 21)
        Me.ComboBox_Bazy_Wielofirmowosc.TabIndex = 102
        '
        'LinkLabel_ST_Pionowo
        '
        Me.LinkLabel_ST_Pionowo.AutoSize = True
        Me.LinkLabel_ST_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_ST_Pionowo.Location = New System.Drawing.Point(34, 145)
        Me.LinkLabel_ST_Pionowo.Name = "LinkLabel_ST_Pionowo"
        Me.LinkLabel_ST_Pionowo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_ST_Pionowo.TabIndex = 106
        Me.LinkLabel_ST_Pionowo.TabStop = True
        Me.LinkLabel_ST_Pionowo.Text = "Przykład XLS"
        '
        'RadioButton_ST_Pionowo
        '
        Me.RadioButton_ST_Pionowo.AutoSize = True
        Me.RadioButton_ST_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_ST_Pionowo.Location = New System.Drawing.Point(10, 125)
        Me.RadioButton_ST_Pionowo.Name = "RadioButton_ST_Pionowo"
        Me.RadioButton_ST_Pionowo.Size = New System.Drawing.Size(278, 17)
        Me.RadioButton_ST_Pionowo.TabIndex = 105
        Me.RadioButton_ST_Pionowo.Text = "Atrybuty środków trwałych - układ pionowy atrybutów"
        Me.RadioButton_ST_Pionowo.UseVisualStyleBackColor = False
        '
        'LinkLabel_ST_Poziomo
        '
        Me.LinkLabel_ST_Poziomo.AutoSize = True
        Me.LinkLabel_ST_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_ST_Poziomo.Location = New System.Drawing.Point(340, 145)
        Me.LinkLabel_ST_Poziomo.Name = "LinkLabel_ST_Poziomo"
        Me.LinkLabel_ST_Poziomo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_ST_Poziomo.TabIndex = 108
        Me.LinkLabel_ST_Poziomo.TabStop = True
        Me.LinkLabel_ST_Poziomo.Text = "Przykład XLS"
        '
        'RadioButton_ST_Poziomo
        '
        Me.RadioButton_ST_Poziomo.AutoSize = True
        Me.RadioButton_ST_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_ST_Poziomo.Location = New System.Drawing.Point(306, 125)
        Me.RadioButton_ST_Poziomo.Name = "RadioButton_ST_Poziomo"
        Me.RadioButton_ST_Poziomo.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_ST_Poziomo.TabIndex = 107
        Me.RadioButton_ST_Poziomo.Text = "układ poziomy atrybutów"
        Me.RadioButton_ST_Poziomo.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Kontrahenta_Poziomo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Kontrahenta_Pionowo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Kontrahenta_Poziomo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Kontrahenta_Pionowo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Wyp_Poziomo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Wyp_Poziomo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Wyp_Pionowo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Wyp_Pionowo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Towary_Poziomo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Pozycje_Listy)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Towary_Pionowo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_ST_Poziomo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Towary_Poziomo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Import_Lista)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Towary_Pionowo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_ST_Poziomo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_ST_Pionowo)
        Me.GroupBox1.Controls.Add(Me.RadioButton_ST_Pionowo)
        Me.GroupBox1.Controls.Add(Me.LinkLabel_Towaru_Kontrahenta)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Towaru_Kontrahenta)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(466, 339)
        Me.GroupBox1.TabIndex = 109
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Co importujemy"
        '
        'LinkLabel_Wyp_Poziomo
        '
        Me.LinkLabel_Wyp_Poziomo.AutoSize = True
        Me.LinkLabel_Wyp_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Wyp_Poziomo.Location = New System.Drawing.Point(340, 194)
        Me.LinkLabel_Wyp_Poziomo.Name = "LinkLabel_Wyp_Poziomo"
        Me.LinkLabel_Wyp_Poziomo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Wyp_Poziomo.TabIndex = 112
        Me.LinkLabel_Wyp_Poziomo.TabStop = True
        Me.LinkLabel_Wyp_Poziomo.Text = "Przykład XLS"
        '
        'RadioButton_Wyp_Poziomo
        '
        Me.RadioButton_Wyp_Poziomo.AutoSize = True
        Me.RadioButton_Wyp_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Wyp_Poziomo.Location = New System.Drawing.Point(306, 174)
        Me.RadioButton_Wyp_Poziomo.Name = "RadioButton_Wyp_Poziomo"
        Me.RadioButton_Wyp_Poziomo.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_Wyp_Poziomo.TabIndex = 111
        Me.RadioButton_Wyp_Poziomo.Text = "układ poziomy atrybutów"
        Me.RadioButton_Wyp_Poziomo.UseVisualStyleBackColor = False
        '
        'LinkLabel_Wyp_Pionowo
        '
        Me.LinkLabel_Wyp_Pionowo.AutoSize = True
        Me.LinkLabel_Wyp_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Wyp_Pionowo.Location = New System.Drawing.Point(34, 194)
        Me.LinkLabel_Wyp_Pionowo.Name = "LinkLabel_Wyp_Pionowo"
        Me.LinkLabel_Wyp_Pionowo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Wyp_Pionowo.TabIndex = 110
        Me.LinkLabel_Wyp_Pionowo.TabStop = True
        Me.LinkLabel_Wyp_Pionowo.Text = "Przykład XLS"
        '
        'RadioButton_Wyp_Pionowo
        '
        Me.RadioButton_Wyp_Pionowo.AutoSize = True
        Me.RadioButton_Wyp_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Wyp_Pionowo.Location = New System.Drawing.Point(10, 174)
        Me.RadioButton_Wyp_Pionowo.Name = "RadioButton_Wyp_Pionowo"
        Me.RadioButton_Wyp_Pionowo.Size = New System.Drawing.Size(255, 17)
        Me.RadioButton_Wyp_Pionowo.TabIndex = 109
        Me.RadioButton_Wyp_Pionowo.Text = "Atrybuty wyposażenia - układ pionowy atrybutów"
        Me.RadioButton_Wyp_Pionowo.UseVisualStyleBackColor = False
        '
        'LinkLabel_Kontrahenta_Poziomo
        '
        Me.LinkLabel_Kontrahenta_Poziomo.AutoSize = True
        Me.LinkLabel_Kontrahenta_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Kontrahenta_Poziomo.Location = New System.Drawing.Point(341, 306)
        Me.LinkLabel_Kontrahenta_Poziomo.Name = "LinkLabel_Kontrahenta_Poziomo"
        Me.LinkLabel_Kontrahenta_Poziomo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Kontrahenta_Poziomo.TabIndex = 116
        Me.LinkLabel_Kontrahenta_Poziomo.TabStop = True
        Me.LinkLabel_Kontrahenta_Poziomo.Text = "Przykład XLS"
        '
        'LinkLabel_Kontrahenta_Pionowo
        '
        Me.LinkLabel_Kontrahenta_Pionowo.AutoSize = True
        Me.LinkLabel_Kontrahenta_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Kontrahenta_Pionowo.Location = New System.Drawing.Point(35, 306)
        Me.LinkLabel_Kontrahenta_Pionowo.Name = "LinkLabel_Kontrahenta_Pionowo"
        Me.LinkLabel_Kontrahenta_Pionowo.Size = New System.Drawing.Size(72, 13)
        Me.LinkLabel_Kontrahenta_Pionowo.TabIndex = 115
        Me.LinkLabel_Kontrahenta_Pionowo.TabStop = True
        Me.LinkLabel_Kontrahenta_Pionowo.Text = "Przykład XLS"
        '
        'RadioButton_Kontrahenta_Poziomo
        '
        Me.RadioButton_Kontrahenta_Poziomo.AutoSize = True
        Me.RadioButton_Kontrahenta_Poziomo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Kontrahenta_Poziomo.Location = New System.Drawing.Point(307, 282)
        Me.RadioButton_Kontrahenta_Poziomo.Name = "RadioButton_Kontrahenta_Poziomo"
        Me.RadioButton_Kontrahenta_Poziomo.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_Kontrahenta_Poziomo.TabIndex = 114
        Me.RadioButton_Kontrahenta_Poziomo.Text = "układ poziomy atrybutów"
        Me.RadioButton_Kontrahenta_Poziomo.UseVisualStyleBackColor = False
        '
        'RadioButton_Kontrahenta_Pionowo
        '
        Me.RadioButton_Kontrahenta_Pionowo.AutoSize = True
        Me.RadioButton_Kontrahenta_Pionowo.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Kontrahenta_Pionowo.Checked = True
        Me.RadioButton_Kontrahenta_Pionowo.Location = New System.Drawing.Point(11, 282)
        Me.RadioButton_Kontrahenta_Pionowo.Name = "RadioButton_Kontrahenta_Pionowo"
        Me.RadioButton_Kontrahenta_Pionowo.Size = New System.Drawing.Size(259, 17)
        Me.RadioButton_Kontrahenta_Pionowo.TabIndex = 113
        Me.RadioButton_Kontrahenta_Pionowo.TabStop = True
        Me.RadioButton_Kontrahenta_Pionowo.Text = "Atrybuty kontrahentów - układ pionowy atrybutów"
        Me.RadioButton_Kontrahenta_Pionowo.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 580)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox_Bazy_Wielofirmowosc)
        Me.Controls.Add(Me.Button_Eksportuj_Atrybuty)
        Me.Controls.Add(Me.Button_Wczytaj)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(497, 586)
        Me.MinimumSize = New System.Drawing.Size(497, 586)
        Me.Name = "Form1"
        Me.Text = "Atrybuty towaru OPT"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj, 0)
        Me.Controls.SetChildIndex(Me.Button_Eksportuj_Atrybuty, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Bazy_Wielofirmowosc, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button_Wczytaj As System.Windows.Forms.Button
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Public WithEvents Button_Eksportuj_Atrybuty As System.Windows.Forms.Button
    Friend WithEvents RadioButton_Towary_Pionowo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Towary_Poziomo As System.Windows.Forms.RadioButton
    Friend WithEvents LinkLabel_Towary_Pionowo As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_Towary_Poziomo As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton_Import_Lista As System.Windows.Forms.RadioButton
    Friend WithEvents LinkLabel_Pozycje_Listy As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton_Towaru_Kontrahenta As System.Windows.Forms.RadioButton
    Friend WithEvents LinkLabel_Towaru_Kontrahenta As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents ComboBox_Bazy_Wielofirmowosc As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel_ST_Pionowo As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton_ST_Pionowo As System.Windows.Forms.RadioButton
    Friend WithEvents LinkLabel_ST_Poziomo As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton_ST_Poziomo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents LinkLabel_Wyp_Poziomo As LinkLabel
    Friend WithEvents RadioButton_Wyp_Poziomo As RadioButton
    Friend WithEvents LinkLabel_Wyp_Pionowo As LinkLabel
    Friend WithEvents RadioButton_Wyp_Pionowo As RadioButton
    Friend WithEvents LinkLabel_Kontrahenta_Poziomo As LinkLabel
    Friend WithEvents LinkLabel_Kontrahenta_Pionowo As LinkLabel
    Friend WithEvents RadioButton_Kontrahenta_Poziomo As RadioButton
    Friend WithEvents RadioButton_Kontrahenta_Pionowo As RadioButton
End Class
