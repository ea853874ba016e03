Namespace Windows.Forms

    Partial Class Switch
        Inherits System.Windows.Forms.UserControl

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer = Nothing

        Private Sub InitializeComponent()

            Me.textBox1 = New System.Windows.Forms.TextBox()
            Me.textBox2 = New System.Windows.Forms.TextBox()
            Me.textBox3 = New System.Windows.Forms.TextBox()
            Me.textBox4 = New System.Windows.Forms.TextBox()
            Me.label1 = New System.Windows.Forms.Label()
            Me.label2 = New System.Windows.Forms.Label()
            Me.label3 = New System.Windows.Forms.Label()
            Me.label4 = New System.Windows.Forms.Label()
            Me.SuspendLayout()
            '
            'textBox1
            '
            Me.textBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
            Me.textBox1.Cursor = System.Windows.Forms.Cursors.Default
            Me.textBox1.Location = New System.Drawing.Point(2, 2)
            Me.textBox1.MaxLength = 1
            Me.textBox1.Name = "textBox1"
            Me.textBox1.ReadOnly = True
            Me.textBox1.ShortcutsEnabled = False
            Me.textBox1.Size = New System.Drawing.Size(11, 21)
            Me.textBox1.TabIndex = 24
            Me.textBox1.Text = "0"
            Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            AddHandler Me.textBox1.Click, New System.EventHandler(AddressOf Me.textBox1_Click)
            '
            'textBox2
            '
            Me.textBox2.BackColor = System.Drawing.SystemColors.ActiveCaptionText
            Me.textBox2.Cursor = System.Windows.Forms.Cursors.Default
            Me.textBox2.Location = New System.Drawing.Point(19, 2)
            Me.textBox2.MaxLength = 1
            Me.textBox2.Name = "textBox2"
            Me.textBox2.ReadOnly = True
            Me.textBox2.ShortcutsEnabled = False
            Me.textBox2.Size = New System.Drawing.Size(11, 21)
            Me.textBox2.TabIndex = 24
            Me.textBox2.Text = "0"
            Me.textBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            AddHandler Me.textBox2.Click, New System.EventHandler(AddressOf Me.textBox1_Click)
            '
            'textBox3
            '
            Me.textBox3.BackColor = System.Drawing.SystemColors.ActiveCaptionText
            Me.textBox3.Cursor = System.Windows.Forms.Cursors.Default
            Me.textBox3.Location = New System.Drawing.Point(36, 2)
            Me.textBox3.MaxLength = 1
            Me.textBox3.Name = "textBox3"
            Me.textBox3.ReadOnly = True
            Me.textBox3.ShortcutsEnabled = False
            Me.textBox3.Size = New System.Drawing.Size(11, 21)
            Me.textBox3.TabIndex = 24
            Me.textBox3.Text = "0"
            Me.textBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            AddHandler Me.textBox3.Click, New System.EventHandler(AddressOf Me.textBox1_Click)
            '
            'textBox4
            '
            Me.textBox4.BackColor = System.Drawing.SystemColors.ActiveCaptionText
            Me.textBox4.Cursor = System.Windows.Forms.Cursors.Default
            Me.textBox4.Location = New System.Drawing.Point(53, 2)
            Me.textBox4.MaxLength = 1
            Me.textBox4.Name = "textBox4"
            Me.textBox4.ReadOnly = True
            Me.textBox4.ShortcutsEnabled = False
            Me.textBox4.Size = New System.Drawing.Size(11, 21)
            Me.textBox4.TabIndex = 24
            Me.textBox4.Text = "0"
            Me.textBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            AddHandler Me.textBox4.Click, New System.EventHandler(AddressOf Me.textBox1_Click)
            '
            'label1
            '
            Me.label1.AutoSize = True
            Me.label1.Location = New System.Drawing.Point(2, 25)
            Me.label1.Name = "label1"
            Me.label1.Size = New System.Drawing.Size(11, 12)
            Me.label1.TabIndex = 25
            Me.label1.Text = "4"
            '
            'label2
            '
            Me.label2.AutoSize = True
            Me.label2.Location = New System.Drawing.Point(19, 25)
            Me.label2.Name = "label2"
            Me.label2.Size = New System.Drawing.Size(11, 12)
            Me.label2.TabIndex = 25
            Me.label2.Text = "3"
            '
            'label3
            '
            Me.label3.AutoSize = True
            Me.label3.Location = New System.Drawing.Point(36, 25)
            Me.label3.Name = "label3"
            Me.label3.Size = New System.Drawing.Size(11, 12)
            Me.label3.TabIndex = 25
            Me.label3.Text = "2"
            '
            'label4
            '
            Me.label4.AutoSize = True
            Me.label4.Location = New System.Drawing.Point(53, 25)
            Me.label4.Name = "label4"
            Me.label4.Size = New System.Drawing.Size(11, 12)
            Me.label4.TabIndex = 25
            Me.label4.Text = "1"
            '
            'Switch
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 12)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.textBox4)
            Me.Controls.Add(Me.textBox3)
            Me.Controls.Add(Me.textBox2)
            Me.Controls.Add(Me.textBox1)
            Me.Controls.Add(Me.label4)
            Me.Controls.Add(Me.label3)
            Me.Controls.Add(Me.label2)
            Me.Controls.Add(Me.label1)
            Me.Name = "Switch"
            Me.Size = New System.Drawing.Size(66, 36)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Private textBox1 As System.Windows.Forms.TextBox
        Private textBox2 As System.Windows.Forms.TextBox
        Private textBox3 As System.Windows.Forms.TextBox
        Private textBox4 As System.Windows.Forms.TextBox
        Private label1 As System.Windows.Forms.Label
        Private label2 As System.Windows.Forms.Label
        Private label3 As System.Windows.Forms.Label
        Private label4 As System.Windows.Forms.Label

    End Class
End Namespace
