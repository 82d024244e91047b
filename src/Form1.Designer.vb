<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label672 = New System.Windows.Forms.Label()
        Me.ComboBox127 = New System.Windows.Forms.ComboBox()
        Me.TextBox550 = New System.Windows.Forms.TextBox()
        Me.Label655 = New System.Windows.Forms.Label()
        Me.Label650 = New System.Windows.Forms.Label()
        Me.Label651 = New System.Windows.Forms.Label()
        Me.ComboBox113 = New System.Windows.Forms.ComboBox()
        Me.ComboBox114 = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label663 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button403 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox551 = New System.Windows.Forms.TextBox()
        Me.Button402 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button404 = New System.Windows.Forms.Button()
        Me.Button405 = New System.Windows.Forms.Button()
        Me.Button412 = New System.Windows.Forms.Button()
        Me.Button411 = New System.Windows.Forms.Button()
        Me.Button410 = New System.Windows.Forms.Button()
        Me.Button408 = New System.Windows.Forms.Button()
        Me.Button409 = New System.Windows.Forms.Button()
        Me.Button407 = New System.Windows.Forms.Button()
        Me.Button406 = New System.Windows.Forms.Button()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label664 = New System.Windows.Forms.Label()
        Me.ComboBox122 = New System.Windows.Forms.ComboBox()
        Me.ComboBox118 = New System.Windows.Forms.ComboBox()
        Me.ComboBox117 = New System.Windows.Forms.ComboBox()
        Me.ComboBox119 = New System.Windows.Forms.ComboBox()
        Me.Label660 = New System.Windows.Forms.Label()
        Me.Label662 = New System.Windows.Forms.Label()
        Me.ComboBox121 = New System.Windows.Forms.ComboBox()
        Me.Label658 = New System.Windows.Forms.Label()
        Me.Label659 = New System.Windows.Forms.Label()
        Me.Label657 = New System.Windows.Forms.Label()
        Me.TextBox545 = New System.Windows.Forms.TextBox()
        Me.Label652 = New System.Windows.Forms.Label()
        Me.Label656 = New System.Windows.Forms.Label()
        Me.Button401 = New System.Windows.Forms.Button()
        Me.Button400 = New System.Windows.Forms.Button()
        Me.Button397 = New System.Windows.Forms.Button()
        Me.Button398 = New System.Windows.Forms.Button()
        Me.Button399 = New System.Windows.Forms.Button()
        Me.ComboBox116 = New System.Windows.Forms.ComboBox()
        Me.Label661 = New System.Windows.Forms.Label()
        Me.ComboBox115 = New System.Windows.Forms.ComboBox()
        Me.ComboBox120 = New System.Windows.Forms.ComboBox()
        Me.Label654 = New System.Windows.Forms.Label()
        Me.TextBox547 = New System.Windows.Forms.TextBox()
        Me.ComboBox123 = New System.Windows.Forms.ComboBox()
        Me.Label653 = New System.Windows.Forms.Label()
        Me.ComboBox124 = New System.Windows.Forms.ComboBox()
        Me.TextBox546 = New System.Windows.Forms.TextBox()
        Me.ComboBox125 = New System.Windows.Forms.ComboBox()
        Me.ComboBox126 = New System.Windows.Forms.ComboBox()
        Me.Label665 = New System.Windows.Forms.Label()
        Me.Label668 = New System.Windows.Forms.Label()
        Me.Label666 = New System.Windows.Forms.Label()
        Me.Label667 = New System.Windows.Forms.Label()
        Me.Label669 = New System.Windows.Forms.Label()
        Me.TextBox549 = New System.Windows.Forms.TextBox()
        Me.TextBox548 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label152 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label672
        '
        Me.Label672.AutoSize = True
        Me.Label672.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label672.Location = New System.Drawing.Point(278, 95)
        Me.Label672.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label672.Name = "Label672"
        Me.Label672.Size = New System.Drawing.Size(149, 19)
        Me.Label672.TabIndex = 150
        Me.Label672.Text = "Read TimeOut(ms)"
        '
        'ComboBox127
        '
        Me.ComboBox127.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox127.FormattingEnabled = True
        Me.ComboBox127.Items.AddRange(New Object() {"500", "600", "700", "800", "900", "1000", "1200", "1500", "2000"})
        Me.ComboBox127.Location = New System.Drawing.Point(448, 92)
        Me.ComboBox127.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.ComboBox127.Name = "ComboBox127"
        Me.ComboBox127.Size = New System.Drawing.Size(153, 24)
        Me.ComboBox127.TabIndex = 149
        Me.ComboBox127.Text = "1000"
        '
        'TextBox550
        '
        Me.TextBox550.Location = New System.Drawing.Point(448, 44)
        Me.TextBox550.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox550.Name = "TextBox550"
        Me.TextBox550.Size = New System.Drawing.Size(90, 31)
        Me.TextBox550.TabIndex = 148
        Me.TextBox550.Text = "255"
        '
        'Label655
        '
        Me.Label655.AutoSize = True
        Me.Label655.Location = New System.Drawing.Point(360, 50)
        Me.Label655.Name = "Label655"
        Me.Label655.Size = New System.Drawing.Size(74, 20)
        Me.Label655.TabIndex = 147
        Me.Label655.Text = "Address:"
        '
        'Label650
        '
        Me.Label650.AutoSize = True
        Me.Label650.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label650.Location = New System.Drawing.Point(9, 95)
        Me.Label650.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label650.Name = "Label650"
        Me.Label650.Size = New System.Drawing.Size(85, 19)
        Me.Label650.TabIndex = 146
        Me.Label650.Text = "Baud Rate"
        '
        'Label651
        '
        Me.Label651.AutoSize = True
        Me.Label651.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label651.Location = New System.Drawing.Point(9, 50)
        Me.Label651.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label651.Name = "Label651"
        Me.Label651.Size = New System.Drawing.Size(86, 19)
        Me.Label651.TabIndex = 145
        Me.Label651.Text = "Serial Port"
        '
        'ComboBox113
        '
        Me.ComboBox113.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox113.FormattingEnabled = True
        Me.ComboBox113.Items.AddRange(New Object() {"9600", "4800", "2400", "1200"})
        Me.ComboBox113.Location = New System.Drawing.Point(117, 92)
        Me.ComboBox113.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.ComboBox113.Name = "ComboBox113"
        Me.ComboBox113.Size = New System.Drawing.Size(153, 24)
        Me.ComboBox113.TabIndex = 144
        Me.ComboBox113.Text = "9600"
        '
        'ComboBox114
        '
        Me.ComboBox114.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox114.FormattingEnabled = True
        Me.ComboBox114.Location = New System.Drawing.Point(117, 47)
        Me.ComboBox114.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.ComboBox114.Name = "ComboBox114"
        Me.ComboBox114.Size = New System.Drawing.Size(153, 24)
        Me.ComboBox114.TabIndex = 143
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(949, 263)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(103, 83)
        Me.Button3.TabIndex = 141
        Me.Button3.Text = "Read Parameter"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Label663
        '
        Me.Label663.AutoSize = True
        Me.Label663.Location = New System.Drawing.Point(720, 4)
        Me.Label663.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label663.Name = "Label663"
        Me.Label663.Size = New System.Drawing.Size(97, 20)
        Me.Label663.TabIndex = 130
        Me.Label663.Text = "Pulse Value"
        Me.Label663.Visible = False
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"9600", "4800", "2400", "1200"})
        Me.ComboBox4.Location = New System.Drawing.Point(837, 4)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(105, 28)
        Me.ComboBox4.TabIndex = 140
        Me.ComboBox4.Text = "9600"
        Me.ComboBox4.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(97, 150)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(103, 28)
        Me.TextBox2.TabIndex = 139
        Me.TextBox2.Text = "1"
        '
        'Button403
        '
        Me.Button403.Location = New System.Drawing.Point(952, 538)
        Me.Button403.Margin = New System.Windows.Forms.Padding(4)
        Me.Button403.Name = "Button403"
        Me.Button403.Size = New System.Drawing.Size(103, 83)
        Me.Button403.TabIndex = 126
        Me.Button403.Text = "Write"
        Me.Button403.UseVisualStyleBackColor = True
        Me.Button403.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(949, 87)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(103, 83)
        Me.Button2.TabIndex = 138
        Me.Button2.Text = "Set Pulse Rate"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"1", "4", "8", "10", "16", "32", "64", "100", "160", "320", "640", "1000", "2000", "10000", "20000"})
        Me.ComboBox3.Location = New System.Drawing.Point(336, 150)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(105, 28)
        Me.ComboBox3.TabIndex = 137
        Me.ComboBox3.Text = "1"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"y", "n"})
        Me.ComboBox2.Location = New System.Drawing.Point(470, 4)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(103, 28)
        Me.ComboBox2.TabIndex = 136
        Me.ComboBox2.Visible = False
        '
        'TextBox551
        '
        Me.TextBox551.Location = New System.Drawing.Point(748, 46)
        Me.TextBox551.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox551.Multiline = True
        Me.TextBox551.Name = "TextBox551"
        Me.TextBox551.Size = New System.Drawing.Size(103, 28)
        Me.TextBox551.TabIndex = 131
        '
        'Button402
        '
        Me.Button402.BackColor = System.Drawing.Color.Green
        Me.Button402.Font = New System.Drawing.Font("新細明體", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button402.Location = New System.Drawing.Point(748, 85)
        Me.Button402.Margin = New System.Windows.Forms.Padding(4)
        Me.Button402.Name = "Button402"
        Me.Button402.Size = New System.Drawing.Size(134, 38)
        Me.Button402.TabIndex = 127
        Me.Button402.Text = "Read"
        Me.Button402.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(949, 173)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 83)
        Me.Button1.TabIndex = 134
        Me.Button1.Text = "Set Dec"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"0", "0.0", "0.00"})
        Me.ComboBox1.Location = New System.Drawing.Point(608, 1)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(105, 28)
        Me.ComboBox1.TabIndex = 133
        Me.ComboBox1.Text = "0"
        Me.ComboBox1.Visible = False
        '
        'Button404
        '
        Me.Button404.Location = New System.Drawing.Point(1087, 90)
        Me.Button404.Margin = New System.Windows.Forms.Padding(4)
        Me.Button404.Name = "Button404"
        Me.Button404.Size = New System.Drawing.Size(103, 83)
        Me.Button404.TabIndex = 125
        Me.Button404.Text = "ELC:n"
        Me.Button404.UseVisualStyleBackColor = True
        Me.Button404.Visible = False
        '
        'Button405
        '
        Me.Button405.Location = New System.Drawing.Point(1086, 263)
        Me.Button405.Margin = New System.Windows.Forms.Padding(4)
        Me.Button405.Name = "Button405"
        Me.Button405.Size = New System.Drawing.Size(103, 83)
        Me.Button405.TabIndex = 124
        Me.Button405.Text = "ELC"
        Me.Button405.UseVisualStyleBackColor = True
        Me.Button405.Visible = False
        '
        'Button412
        '
        Me.Button412.Location = New System.Drawing.Point(1087, 4)
        Me.Button412.Margin = New System.Windows.Forms.Padding(4)
        Me.Button412.Name = "Button412"
        Me.Button412.Size = New System.Drawing.Size(103, 83)
        Me.Button412.TabIndex = 117
        Me.Button412.Text = "Set Dec:Zero"
        Me.Button412.UseVisualStyleBackColor = True
        Me.Button412.Visible = False
        '
        'Button411
        '
        Me.Button411.Location = New System.Drawing.Point(1091, 445)
        Me.Button411.Margin = New System.Windows.Forms.Padding(4)
        Me.Button411.Name = "Button411"
        Me.Button411.Size = New System.Drawing.Size(103, 83)
        Me.Button411.TabIndex = 118
        Me.Button411.Text = "Set Dec:One"
        Me.Button411.UseVisualStyleBackColor = True
        Me.Button411.Visible = False
        '
        'Button410
        '
        Me.Button410.Location = New System.Drawing.Point(949, 445)
        Me.Button410.Margin = New System.Windows.Forms.Padding(4)
        Me.Button410.Name = "Button410"
        Me.Button410.Size = New System.Drawing.Size(103, 83)
        Me.Button410.TabIndex = 119
        Me.Button410.Text = "Set Dec:Two"
        Me.Button410.UseVisualStyleBackColor = True
        Me.Button410.Visible = False
        '
        'Button408
        '
        Me.Button408.Location = New System.Drawing.Point(949, 4)
        Me.Button408.Margin = New System.Windows.Forms.Padding(4)
        Me.Button408.Name = "Button408"
        Me.Button408.Size = New System.Drawing.Size(103, 83)
        Me.Button408.TabIndex = 121
        Me.Button408.Text = "Set ADD"
        Me.Button408.UseVisualStyleBackColor = True
        Me.Button408.Visible = False
        '
        'Button409
        '
        Me.Button409.Location = New System.Drawing.Point(1087, 174)
        Me.Button409.Margin = New System.Windows.Forms.Padding(4)
        Me.Button409.Name = "Button409"
        Me.Button409.Size = New System.Drawing.Size(103, 83)
        Me.Button409.TabIndex = 120
        Me.Button409.Text = "    Set      Baud Rate"
        Me.Button409.UseVisualStyleBackColor = True
        Me.Button409.Visible = False
        '
        'Button407
        '
        Me.Button407.Location = New System.Drawing.Point(1091, 354)
        Me.Button407.Margin = New System.Windows.Forms.Padding(4)
        Me.Button407.Name = "Button407"
        Me.Button407.Size = New System.Drawing.Size(103, 83)
        Me.Button407.TabIndex = 122
        Me.Button407.Text = "開啟自動輪循功能"
        Me.Button407.UseVisualStyleBackColor = True
        Me.Button407.Visible = False
        '
        'Button406
        '
        Me.Button406.Location = New System.Drawing.Point(949, 354)
        Me.Button406.Margin = New System.Windows.Forms.Padding(4)
        Me.Button406.Name = "Button406"
        Me.Button406.Size = New System.Drawing.Size(103, 83)
        Me.Button406.TabIndex = 123
        Me.Button406.Text = "關閉自動輪循功能"
        Me.Button406.UseVisualStyleBackColor = True
        Me.Button406.Visible = False
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(91, 215)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(147, 28)
        Me.ComboBox5.TabIndex = 124
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(267, 693)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 20)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "Feq"
        Me.Label1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(322, 688)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(146, 31)
        Me.TextBox1.TabIndex = 118
        Me.TextBox1.Text = "915.125 MHz"
        Me.TextBox1.Visible = False
        '
        'Label664
        '
        Me.Label664.AutoSize = True
        Me.Label664.Location = New System.Drawing.Point(610, 736)
        Me.Label664.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label664.Name = "Label664"
        Me.Label664.Size = New System.Drawing.Size(87, 20)
        Me.Label664.TabIndex = 79
        Me.Label664.Text = "Baud Rate"
        Me.Label664.Visible = False
        '
        'ComboBox122
        '
        Me.ComboBox122.Enabled = False
        Me.ComboBox122.FormattingEnabled = True
        Me.ComboBox122.Items.AddRange(New Object() {"1200bps", "2400bps", "4800bps", "9600bps", "19200bps", "38400bps", "57600bps", "115200bps"})
        Me.ComboBox122.Location = New System.Drawing.Point(716, 732)
        Me.ComboBox122.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox122.Name = "ComboBox122"
        Me.ComboBox122.Size = New System.Drawing.Size(100, 28)
        Me.ComboBox122.TabIndex = 80
        Me.ComboBox122.Text = "9600bps"
        Me.ComboBox122.Visible = False
        '
        'ComboBox118
        '
        Me.ComboBox118.FormattingEnabled = True
        Me.ComboBox118.Items.AddRange(New Object() {"接受方", "發送方"})
        Me.ComboBox118.Location = New System.Drawing.Point(786, 681)
        Me.ComboBox118.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox118.Name = "ComboBox118"
        Me.ComboBox118.Size = New System.Drawing.Size(83, 28)
        Me.ComboBox118.TabIndex = 92
        Me.ComboBox118.Text = "接收方"
        Me.ComboBox118.Visible = False
        '
        'ComboBox117
        '
        Me.ComboBox117.FormattingEnabled = True
        Me.ComboBox117.Items.AddRange(New Object() {"500ms", "1000ms", "1500ms", "2000ms", "2500ms", "3000ms", "3500ms", "4000ms"})
        Me.ComboBox117.Location = New System.Drawing.Point(1250, 678)
        Me.ComboBox117.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox117.Name = "ComboBox117"
        Me.ComboBox117.Size = New System.Drawing.Size(92, 28)
        Me.ComboBox117.TabIndex = 93
        Me.ComboBox117.Text = "2000ms"
        Me.ComboBox117.Visible = False
        '
        'ComboBox119
        '
        Me.ComboBox119.FormattingEnabled = True
        Me.ComboBox119.Items.AddRange(New Object() {"240Bytes", "128Bytes", "64Bytes", "32Bytes"})
        Me.ComboBox119.Location = New System.Drawing.Point(303, 727)
        Me.ComboBox119.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox119.Name = "ComboBox119"
        Me.ComboBox119.Size = New System.Drawing.Size(93, 28)
        Me.ComboBox119.TabIndex = 91
        Me.ComboBox119.Text = "240Bytes"
        Me.ComboBox119.Visible = False
        '
        'Label660
        '
        Me.Label660.AutoSize = True
        Me.Label660.Location = New System.Drawing.Point(202, 731)
        Me.Label660.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label660.Name = "Label660"
        Me.Label660.Size = New System.Drawing.Size(93, 20)
        Me.Label660.TabIndex = 86
        Me.Label660.Text = "Packet Size"
        Me.Label660.Visible = False
        '
        'Label662
        '
        Me.Label662.AutoSize = True
        Me.Label662.Location = New System.Drawing.Point(199, 57)
        Me.Label662.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label662.Name = "Label662"
        Me.Label662.Size = New System.Drawing.Size(73, 20)
        Me.Label662.TabIndex = 82
        Me.Label662.Text = "Air Rate"
        '
        'ComboBox121
        '
        Me.ComboBox121.FormattingEnabled = True
        Me.ComboBox121.Items.AddRange(New Object() {"0.3Kbps", "1.2Kbps", "2.4Kbps", "4.8Kbps", "9.6Kbps", "19.2Kbps", "38.4Kbps", "62.5Kbps"})
        Me.ComboBox121.Location = New System.Drawing.Point(278, 53)
        Me.ComboBox121.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox121.Name = "ComboBox121"
        Me.ComboBox121.Size = New System.Drawing.Size(108, 28)
        Me.ComboBox121.TabIndex = 83
        Me.ComboBox121.Text = "2.4Kbps"
        '
        'Label658
        '
        Me.Label658.AutoSize = True
        Me.Label658.Location = New System.Drawing.Point(1140, 683)
        Me.Label658.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label658.Name = "Label658"
        Me.Label658.Size = New System.Drawing.Size(102, 20)
        Me.Label658.TabIndex = 88
        Me.Label658.Text = "WOR Cycle"
        Me.Label658.Visible = False
        '
        'Label659
        '
        Me.Label659.AutoSize = True
        Me.Label659.Location = New System.Drawing.Point(648, 686)
        Me.Label659.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label659.Name = "Label659"
        Me.Label659.Size = New System.Drawing.Size(94, 20)
        Me.Label659.TabIndex = 87
        Me.Label659.Text = "WOR Role"
        Me.Label659.Visible = False
        '
        'Label657
        '
        Me.Label657.AutoSize = True
        Me.Label657.Location = New System.Drawing.Point(9, 257)
        Me.Label657.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label657.Name = "Label657"
        Me.Label657.Size = New System.Drawing.Size(230, 20)
        Me.Label657.TabIndex = 89
        Me.Label657.Text = "Transmitter RF Output Power"
        '
        'TextBox545
        '
        Me.TextBox545.Location = New System.Drawing.Point(1154, 635)
        Me.TextBox545.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox545.Name = "TextBox545"
        Me.TextBox545.Size = New System.Drawing.Size(83, 31)
        Me.TextBox545.TabIndex = 102
        Me.TextBox545.Text = "0"
        Me.TextBox545.Visible = False
        '
        'Label652
        '
        Me.Label652.AutoSize = True
        Me.Label652.Location = New System.Drawing.Point(1080, 662)
        Me.Label652.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label652.Name = "Label652"
        Me.Label652.Size = New System.Drawing.Size(69, 20)
        Me.Label652.TabIndex = 101
        Me.Label652.Text = "網路ID"
        Me.Label652.Visible = False
        '
        'Label656
        '
        Me.Label656.AutoSize = True
        Me.Label656.Location = New System.Drawing.Point(3, 731)
        Me.Label656.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label656.Name = "Label656"
        Me.Label656.Size = New System.Drawing.Size(91, 20)
        Me.Label656.TabIndex = 90
        Me.Label656.Text = "Tran Mode"
        Me.Label656.Visible = False
        '
        'Button401
        '
        Me.Button401.BackColor = System.Drawing.Color.Red
        Me.Button401.Location = New System.Drawing.Point(230, 7)
        Me.Button401.Margin = New System.Windows.Forms.Padding(4)
        Me.Button401.Name = "Button401"
        Me.Button401.Size = New System.Drawing.Size(167, 35)
        Me.Button401.TabIndex = 116
        Me.Button401.Text = "Disconnect"
        Me.Button401.UseVisualStyleBackColor = False
        '
        'Button400
        '
        Me.Button400.BackColor = System.Drawing.Color.Green
        Me.Button400.Location = New System.Drawing.Point(49, 7)
        Me.Button400.Margin = New System.Windows.Forms.Padding(4)
        Me.Button400.Name = "Button400"
        Me.Button400.Size = New System.Drawing.Size(167, 35)
        Me.Button400.TabIndex = 115
        Me.Button400.Text = "Connect"
        Me.Button400.UseVisualStyleBackColor = False
        '
        'Button397
        '
        Me.Button397.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button397.Enabled = False
        Me.Button397.Location = New System.Drawing.Point(451, 289)
        Me.Button397.Margin = New System.Windows.Forms.Padding(4)
        Me.Button397.Name = "Button397"
        Me.Button397.Size = New System.Drawing.Size(167, 33)
        Me.Button397.TabIndex = 58
        Me.Button397.Text = "Reset"
        Me.Button397.UseVisualStyleBackColor = False
        '
        'Button398
        '
        Me.Button398.BackColor = System.Drawing.Color.Red
        Me.Button398.Enabled = False
        Me.Button398.Location = New System.Drawing.Point(230, 289)
        Me.Button398.Margin = New System.Windows.Forms.Padding(4)
        Me.Button398.Name = "Button398"
        Me.Button398.Size = New System.Drawing.Size(167, 35)
        Me.Button398.TabIndex = 57
        Me.Button398.Text = "Set"
        Me.Button398.UseVisualStyleBackColor = False
        '
        'Button399
        '
        Me.Button399.BackColor = System.Drawing.Color.Green
        Me.Button399.Enabled = False
        Me.Button399.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button399.Location = New System.Drawing.Point(49, 289)
        Me.Button399.Margin = New System.Windows.Forms.Padding(4)
        Me.Button399.Name = "Button399"
        Me.Button399.Size = New System.Drawing.Size(167, 35)
        Me.Button399.TabIndex = 56
        Me.Button399.Text = "Read"
        Me.Button399.UseVisualStyleBackColor = False
        '
        'ComboBox116
        '
        Me.ComboBox116.FormattingEnabled = True
        Me.ComboBox116.Items.AddRange(New Object() {"30dBm", "27dBM", "24dBm", "21dBM"})
        Me.ComboBox116.Location = New System.Drawing.Point(278, 253)
        Me.ComboBox116.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox116.Name = "ComboBox116"
        Me.ComboBox116.Size = New System.Drawing.Size(108, 28)
        Me.ComboBox116.TabIndex = 94
        Me.ComboBox116.Text = "30dBm"
        '
        'Label661
        '
        Me.Label661.AutoSize = True
        Me.Label661.Location = New System.Drawing.Point(825, 736)
        Me.Label661.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label661.Name = "Label661"
        Me.Label661.Size = New System.Drawing.Size(52, 20)
        Me.Label661.TabIndex = 84
        Me.Label661.Text = "Parity"
        Me.Label661.Visible = False
        '
        'ComboBox115
        '
        Me.ComboBox115.FormattingEnabled = True
        Me.ComboBox115.Items.AddRange(New Object() {"透傳", "定點"})
        Me.ComboBox115.Location = New System.Drawing.Point(104, 727)
        Me.ComboBox115.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox115.Name = "ComboBox115"
        Me.ComboBox115.Size = New System.Drawing.Size(88, 28)
        Me.ComboBox115.TabIndex = 95
        Me.ComboBox115.Text = "透傳"
        Me.ComboBox115.Visible = False
        '
        'ComboBox120
        '
        Me.ComboBox120.FormattingEnabled = True
        Me.ComboBox120.Items.AddRange(New Object() {"8N1", "8O1", "8E1", "8N1"})
        Me.ComboBox120.Location = New System.Drawing.Point(899, 733)
        Me.ComboBox120.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox120.Name = "ComboBox120"
        Me.ComboBox120.Size = New System.Drawing.Size(72, 28)
        Me.ComboBox120.TabIndex = 85
        Me.ComboBox120.Text = "8N1"
        Me.ComboBox120.Visible = False
        '
        'Label654
        '
        Me.Label654.AutoSize = True
        Me.Label654.Location = New System.Drawing.Point(9, 57)
        Me.Label654.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label654.Name = "Label654"
        Me.Label654.Size = New System.Drawing.Size(72, 20)
        Me.Label654.TabIndex = 97
        Me.Label654.Text = "ID  NO."
        '
        'TextBox547
        '
        Me.TextBox547.Location = New System.Drawing.Point(91, 52)
        Me.TextBox547.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox547.Name = "TextBox547"
        Me.TextBox547.Size = New System.Drawing.Size(94, 31)
        Me.TextBox547.TabIndex = 98
        Me.TextBox547.Text = "0"
        '
        'ComboBox123
        '
        Me.ComboBox123.FormattingEnabled = True
        Me.ComboBox123.Items.AddRange(New Object() {"關閉", "打開"})
        Me.ComboBox123.Location = New System.Drawing.Point(1009, 673)
        Me.ComboBox123.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox123.Name = "ComboBox123"
        Me.ComboBox123.Size = New System.Drawing.Size(83, 28)
        Me.ComboBox123.TabIndex = 110
        Me.ComboBox123.Text = "關閉"
        Me.ComboBox123.Visible = False
        '
        'Label653
        '
        Me.Label653.AutoSize = True
        Me.Label653.Location = New System.Drawing.Point(9, 219)
        Me.Label653.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label653.Name = "Label653"
        Me.Label653.Size = New System.Drawing.Size(70, 20)
        Me.Label653.TabIndex = 99
        Me.Label653.Text = "Channel"
        '
        'ComboBox124
        '
        Me.ComboBox124.FormattingEnabled = True
        Me.ComboBox124.Items.AddRange(New Object() {"關閉", "打開"})
        Me.ComboBox124.Location = New System.Drawing.Point(521, 727)
        Me.ComboBox124.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox124.Name = "ComboBox124"
        Me.ComboBox124.Size = New System.Drawing.Size(64, 28)
        Me.ComboBox124.TabIndex = 109
        Me.ComboBox124.Text = "關閉"
        Me.ComboBox124.Visible = False
        '
        'TextBox546
        '
        Me.TextBox546.Location = New System.Drawing.Point(1203, 727)
        Me.TextBox546.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox546.Name = "TextBox546"
        Me.TextBox546.Size = New System.Drawing.Size(146, 31)
        Me.TextBox546.TabIndex = 100
        Me.TextBox546.Text = "65"
        Me.TextBox546.Visible = False
        '
        'ComboBox125
        '
        Me.ComboBox125.FormattingEnabled = True
        Me.ComboBox125.Items.AddRange(New Object() {"關閉", "打開"})
        Me.ComboBox125.Location = New System.Drawing.Point(1078, 734)
        Me.ComboBox125.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox125.Name = "ComboBox125"
        Me.ComboBox125.Size = New System.Drawing.Size(72, 28)
        Me.ComboBox125.TabIndex = 108
        Me.ComboBox125.Text = "關閉"
        Me.ComboBox125.Visible = False
        '
        'ComboBox126
        '
        Me.ComboBox126.FormattingEnabled = True
        Me.ComboBox126.Items.AddRange(New Object() {"關閉", "打開"})
        Me.ComboBox126.Location = New System.Drawing.Point(1078, 704)
        Me.ComboBox126.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox126.Name = "ComboBox126"
        Me.ComboBox126.Size = New System.Drawing.Size(72, 28)
        Me.ComboBox126.TabIndex = 107
        Me.ComboBox126.Text = "關閉"
        Me.ComboBox126.Visible = False
        '
        'Label665
        '
        Me.Label665.AutoSize = True
        Me.Label665.Location = New System.Drawing.Point(891, 677)
        Me.Label665.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label665.Name = "Label665"
        Me.Label665.Size = New System.Drawing.Size(88, 20)
        Me.Label665.TabIndex = 106
        Me.Label665.Text = "信道RSSI"
        Me.Label665.Visible = False
        '
        'Label668
        '
        Me.Label668.AutoSize = True
        Me.Label668.Location = New System.Drawing.Point(981, 707)
        Me.Label668.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label668.Name = "Label668"
        Me.Label668.Size = New System.Drawing.Size(89, 20)
        Me.Label668.TabIndex = 103
        Me.Label668.Text = "中繼功能"
        Me.Label668.Visible = False
        '
        'Label666
        '
        Me.Label666.AutoSize = True
        Me.Label666.Location = New System.Drawing.Point(403, 731)
        Me.Label666.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label666.Name = "Label666"
        Me.Label666.Size = New System.Drawing.Size(88, 20)
        Me.Label666.TabIndex = 105
        Me.Label666.Text = "數據RSSI"
        Me.Label666.Visible = False
        '
        'Label667
        '
        Me.Label667.AutoSize = True
        Me.Label667.Location = New System.Drawing.Point(981, 737)
        Me.Label667.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label667.Name = "Label667"
        Me.Label667.Size = New System.Drawing.Size(84, 20)
        Me.Label667.TabIndex = 104
        Me.Label667.Text = "LBT功能"
        Me.Label667.Visible = False
        '
        'Label669
        '
        Me.Label669.AutoSize = True
        Me.Label669.Location = New System.Drawing.Point(477, 689)
        Me.Label669.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label669.Name = "Label669"
        Me.Label669.Size = New System.Drawing.Size(49, 20)
        Me.Label669.TabIndex = 111
        Me.Label669.Text = "密碼"
        Me.Label669.Visible = False
        '
        'TextBox549
        '
        Me.TextBox549.Location = New System.Drawing.Point(583, 682)
        Me.TextBox549.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox549.Name = "TextBox549"
        Me.TextBox549.Size = New System.Drawing.Size(52, 31)
        Me.TextBox549.TabIndex = 112
        Me.TextBox549.Text = "0"
        Me.TextBox549.Visible = False
        '
        'TextBox548
        '
        Me.TextBox548.Location = New System.Drawing.Point(197, 689)
        Me.TextBox548.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox548.Name = "TextBox548"
        Me.TextBox548.Size = New System.Drawing.Size(61, 31)
        Me.TextBox548.TabIndex = 151
        Me.TextBox548.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 20)
        Me.Label2.TabIndex = 154
        Me.Label2.Text = "Device"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(629, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 20)
        Me.Label3.TabIndex = 155
        Me.Label3.Text = "Pulse Value"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 20)
        Me.Label4.TabIndex = 156
        Me.Label4.Text = "Address:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(217, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 20)
        Me.Label5.TabIndex = 157
        Me.Label5.Text = "Pulse Rate:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 216)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 20)
        Me.Label6.TabIndex = 158
        Me.Label6.Text = "ELC:"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(5, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(126, 24)
        Me.RadioButton1.TabIndex = 159
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Yes(Default)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Location = New System.Drawing.Point(61, 198)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(229, 57)
        Me.Panel1.TabIndex = 160
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(129, 16)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(53, 24)
        Me.RadioButton2.TabIndex = 160
        Me.RadioButton2.Text = "No"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(332, 216)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 20)
        Me.Label7.TabIndex = 161
        Me.Label7.Text = "DEC:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel2.Controls.Add(Me.RadioButton4)
        Me.Panel2.Controls.Add(Me.RadioButton3)
        Me.Panel2.Controls.Add(Me.RadioButton5)
        Me.Panel2.Location = New System.Drawing.Point(390, 198)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(280, 57)
        Me.Panel2.TabIndex = 162
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(116, 17)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(53, 24)
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.Text = "0.0"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Location = New System.Drawing.Point(5, 17)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(111, 24)
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "0 (Default)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(170, 17)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(62, 24)
        Me.RadioButton5.TabIndex = 2
        Me.RadioButton5.Text = "0.00"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.ComboBox7)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.ComboBox6)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label152)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.ComboBox3)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.TextBox2)
        Me.Panel3.Controls.Add(Me.TextBox551)
        Me.Panel3.Controls.Add(Me.Button402)
        Me.Panel3.Controls.Add(Me.Label672)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.ComboBox127)
        Me.Panel3.Controls.Add(Me.TextBox550)
        Me.Panel3.Controls.Add(Me.Label655)
        Me.Panel3.Controls.Add(Me.Label650)
        Me.Panel3.Controls.Add(Me.Label651)
        Me.Panel3.Controls.Add(Me.ComboBox113)
        Me.Panel3.Controls.Add(Me.ComboBox114)
        Me.Panel3.Location = New System.Drawing.Point(7, 33)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(940, 268)
        Me.Panel3.TabIndex = 163
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(705, 150)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 20)
        Me.Label10.TabIndex = 169
        Me.Label10.Text = "DEC"
        Me.Label10.Visible = False
        '
        'ComboBox7
        '
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {"0 (Default)", "0.0", "0.00"})
        Me.ComboBox7.Location = New System.Drawing.Point(779, 146)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(148, 28)
        Me.ComboBox7.TabIndex = 168
        Me.ComboBox7.Text = "0(Default)"
        Me.ComboBox7.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(468, 154)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 20)
        Me.Label9.TabIndex = 167
        Me.Label9.Text = "ELC"
        Me.Label9.Visible = False
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"Yes(Default)", "No"})
        Me.ComboBox6.Location = New System.Drawing.Point(542, 150)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(148, 28)
        Me.ComboBox6.TabIndex = 166
        Me.ComboBox6.Text = "Yes(Default)"
        Me.ComboBox6.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(117, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 20)
        Me.Label8.TabIndex = 165
        Me.Label8.Text = "AMR130-R"
        '
        'Label152
        '
        Me.Label152.BackColor = System.Drawing.Color.Gray
        Me.Label152.Location = New System.Drawing.Point(2, 132)
        Me.Label152.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(1047, 2)
        Me.Label152.TabIndex = 164
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Red
        Me.Button4.Font = New System.Drawing.Font("新細明體", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button4.Location = New System.Drawing.Point(748, 203)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(134, 38)
        Me.Button4.TabIndex = 163
        Me.Button4.Text = "Set"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Silver
        Me.PictureBox1.Location = New System.Drawing.Point(7, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(940, 25)
        Me.PictureBox1.TabIndex = 166
        Me.PictureBox1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.RadioButton8)
        Me.Panel4.Controls.Add(Me.RadioButton7)
        Me.Panel4.Controls.Add(Me.RadioButton6)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Controls.Add(Me.ComboBox5)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.Label657)
        Me.Panel4.Controls.Add(Me.Button401)
        Me.Panel4.Controls.Add(Me.ComboBox116)
        Me.Panel4.Controls.Add(Me.Button400)
        Me.Panel4.Controls.Add(Me.Button398)
        Me.Panel4.Controls.Add(Me.Button399)
        Me.Panel4.Controls.Add(Me.Label662)
        Me.Panel4.Controls.Add(Me.Label653)
        Me.Panel4.Controls.Add(Me.Button397)
        Me.Panel4.Controls.Add(Me.ComboBox121)
        Me.Panel4.Controls.Add(Me.TextBox547)
        Me.Panel4.Controls.Add(Me.Label654)
        Me.Panel4.Location = New System.Drawing.Point(7, 307)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(940, 349)
        Me.Panel4.TabIndex = 167
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.Label17)
        Me.Panel5.Controls.Add(Me.Label16)
        Me.Panel5.Controls.Add(Me.Label15)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Location = New System.Drawing.Point(451, 13)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(476, 236)
        Me.Panel5.TabIndex = 130
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 195)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(196, 20)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "- Malaysia : 919-924Mhz"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 162)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(368, 20)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "- Philippines : 915-918/868-869.2/869.7-870Mhz"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 129)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(356, 20)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "- Taiwan : 902-925Mhz/1Mhz｜27dbm(0.5W)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(405, 20)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "- United States : 902-928Mhz/500Khz ｜30dbm(1W)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 63)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(242, 20)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "- Europr : 863-868Mhz/125Khz"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("新細明體", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(314, 28)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "RF  Frequency  for  Area:"
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(103, 171)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(202, 24)
        Me.RadioButton8.TabIndex = 129
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "DAE 850.125~930.125"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(103, 141)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(289, 24)
        Me.RadioButton7.TabIndex = 128
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "EU 863.125~870.125 (EU868.125)"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(103, 111)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(287, 24)
        Me.RadioButton6.TabIndex = 127
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "US 902.125~928.125 (US915.125)"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 113)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 20)
        Me.Label13.TabIndex = 126
        Me.Label13.Text = "Frequency"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("新細明體", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label12.Location = New System.Drawing.Point(142, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 14)
        Me.Label12.TabIndex = 125
        Me.Label12.Text = "*0~65535"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "RF"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 664)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 20)
        Me.Label20.TabIndex = 168
        Me.Label20.Text = "Version 1.0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Silver
        Me.Label21.Font = New System.Drawing.Font("新細明體", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 19)
        Me.Label21.TabIndex = 169
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(982, 692)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label664)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ComboBox122)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button406)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ComboBox119)
        Me.Controls.Add(Me.TextBox546)
        Me.Controls.Add(Me.ComboBox118)
        Me.Controls.Add(Me.Label660)
        Me.Controls.Add(Me.ComboBox117)
        Me.Controls.Add(Me.Label656)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button407)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button405)
        Me.Controls.Add(Me.Label663)
        Me.Controls.Add(Me.Button408)
        Me.Controls.Add(Me.Label658)
        Me.Controls.Add(Me.ComboBox115)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label659)
        Me.Controls.Add(Me.Button403)
        Me.Controls.Add(Me.Label661)
        Me.Controls.Add(Me.TextBox545)
        Me.Controls.Add(Me.TextBox548)
        Me.Controls.Add(Me.ComboBox120)
        Me.Controls.Add(Me.ComboBox124)
        Me.Controls.Add(Me.Label652)
        Me.Controls.Add(Me.Label666)
        Me.Controls.Add(Me.Button410)
        Me.Controls.Add(Me.Button411)
        Me.Controls.Add(Me.Button404)
        Me.Controls.Add(Me.Button412)
        Me.Controls.Add(Me.Button409)
        Me.Controls.Add(Me.ComboBox125)
        Me.Controls.Add(Me.Label669)
        Me.Controls.Add(Me.ComboBox126)
        Me.Controls.Add(Me.Label668)
        Me.Controls.Add(Me.TextBox549)
        Me.Controls.Add(Me.Label665)
        Me.Controls.Add(Me.Label667)
        Me.Controls.Add(Me.ComboBox123)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AMR130-R  Seting Tool"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
