Namespace Windows.Forms
    Partial Class WizardControl
        Inherits System.Windows.Forms.UserControl
        Private lbPageTitle As System.Windows.Forms.Label
        Private pbImage As System.Windows.Forms.PictureBox
        Private plWizardPage As System.Windows.Forms.Panel
        Private plButtons As System.Windows.Forms.Panel
        Private plPages As System.Windows.Forms.Panel
        Private bnCancel As System.Windows.Forms.Button
        Private bnFinish As System.Windows.Forms.Button
        Private bnNext As System.Windows.Forms.Button
        Private bnBack As System.Windows.Forms.Button
        Private lbPageDetail As System.Windows.Forms.Label
        Private label1 As System.Windows.Forms.Label
        Private label2 As System.Windows.Forms.Label


        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub


        Private Sub InitializeComponent()
            Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(WizardControl))
            Me.lbPageTitle = New System.Windows.Forms.Label
            Me.plWizardPage = New System.Windows.Forms.Panel
            Me.label2 = New System.Windows.Forms.Label
            Me.lbPageDetail = New System.Windows.Forms.Label
            Me.pbImage = New System.Windows.Forms.PictureBox
            Me.plButtons = New System.Windows.Forms.Panel
            Me.label1 = New System.Windows.Forms.Label
            Me.bnCancel = New System.Windows.Forms.Button
            Me.bnFinish = New System.Windows.Forms.Button
            Me.bnNext = New System.Windows.Forms.Button
            Me.bnBack = New System.Windows.Forms.Button
            Me.plPages = New System.Windows.Forms.Panel
            Me.plWizardPage.SuspendLayout()
            CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.plButtons.SuspendLayout()
            Me.SuspendLayout()
            '
            'lbPageTitle
            '
            Me.lbPageTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lbPageTitle.AutoSize = True
            Me.lbPageTitle.Font = New System.Drawing.Font("宋体", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.lbPageTitle.Location = New System.Drawing.Point(6, 9)
            Me.lbPageTitle.Name = "lbPageTitle"
            Me.lbPageTitle.Size = New System.Drawing.Size(98, 21)
            Me.lbPageTitle.TabIndex = 0
            Me.lbPageTitle.Text = "向导标题"
            '
            'plWizardPage
            '
            Me.plWizardPage.Controls.Add(Me.label2)
            Me.plWizardPage.Controls.Add(Me.lbPageDetail)
            Me.plWizardPage.Controls.Add(Me.lbPageTitle)
            Me.plWizardPage.Controls.Add(Me.pbImage)
            Me.plWizardPage.Dock = System.Windows.Forms.DockStyle.Top
            Me.plWizardPage.Location = New System.Drawing.Point(0, 0)
            Me.plWizardPage.Name = "plWizardPage"
            Me.plWizardPage.Size = New System.Drawing.Size(492, 75)
            Me.plWizardPage.TabIndex = 2
            '
            'label2
            '
            Me.label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.label2.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.label2.Location = New System.Drawing.Point(0, 73)
            Me.label2.Name = "label2"
            Me.label2.Size = New System.Drawing.Size(492, 2)
            Me.label2.TabIndex = 2
            '
            'lbPageDetail
            '
            Me.lbPageDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lbPageDetail.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.lbPageDetail.Location = New System.Drawing.Point(22, 35)
            Me.lbPageDetail.Name = "lbPageDetail"
            Me.lbPageDetail.Size = New System.Drawing.Size(378, 34)
            Me.lbPageDetail.TabIndex = 0
            Me.lbPageDetail.Text = "当前页标题"
            '
            'pbImage
            '
            Me.pbImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pbImage.Image = CType(resources.GetObject("pbImage.Image"), System.Drawing.Image)
            Me.pbImage.Location = New System.Drawing.Point(409, 13)
            Me.pbImage.Name = "pbImage"
            Me.pbImage.Size = New System.Drawing.Size(79, 49)
            Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.pbImage.TabIndex = 1
            Me.pbImage.TabStop = False
            '
            'plButtons
            '
            Me.plButtons.Controls.Add(Me.label1)
            Me.plButtons.Controls.Add(Me.bnCancel)
            Me.plButtons.Controls.Add(Me.bnFinish)
            Me.plButtons.Controls.Add(Me.bnNext)
            Me.plButtons.Controls.Add(Me.bnBack)
            Me.plButtons.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.plButtons.Location = New System.Drawing.Point(0, 320)
            Me.plButtons.Name = "plButtons"
            Me.plButtons.Size = New System.Drawing.Size(492, 47)
            Me.plButtons.TabIndex = 3
            '
            'label1
            '
            Me.label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.label1.Dock = System.Windows.Forms.DockStyle.Top
            Me.label1.Location = New System.Drawing.Point(0, 0)
            Me.label1.Name = "label1"
            Me.label1.Size = New System.Drawing.Size(492, 2)
            Me.label1.TabIndex = 4
            '
            'bnCancel
            '
            Me.bnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.bnCancel.Location = New System.Drawing.Point(391, 13)
            Me.bnCancel.Name = "bnCancel"
            Me.bnCancel.Size = New System.Drawing.Size(75, 23)
            Me.bnCancel.TabIndex = 3
            Me.bnCancel.Text = "取消"
            Me.bnCancel.UseVisualStyleBackColor = True
            AddHandler Me.bnCancel.Click, New System.EventHandler(AddressOf Me.bnCancel_Click)
            '
            'bnFinish
            '
            Me.bnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.bnFinish.Location = New System.Drawing.Point(310, 13)
            Me.bnFinish.Name = "bnFinish"
            Me.bnFinish.Size = New System.Drawing.Size(75, 23)
            Me.bnFinish.TabIndex = 2
            Me.bnFinish.Text = "完成"
            Me.bnFinish.UseVisualStyleBackColor = True
            AddHandler Me.bnFinish.Click, New System.EventHandler(AddressOf Me.bnFinish_Click)
            '
            'bnNext
            '
            Me.bnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.bnNext.Location = New System.Drawing.Point(229, 13)
            Me.bnNext.Name = "bnNext"
            Me.bnNext.Size = New System.Drawing.Size(75, 23)
            Me.bnNext.TabIndex = 1
            Me.bnNext.Text = "下一步(&N)"
            Me.bnNext.UseVisualStyleBackColor = True
            AddHandler Me.bnNext.Click, New System.EventHandler(AddressOf Me.bnNext_Click)
            '
            'bnBack
            '
            Me.bnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.bnBack.Location = New System.Drawing.Point(148, 13)
            Me.bnBack.Name = "bnBack"
            Me.bnBack.Size = New System.Drawing.Size(75, 23)
            Me.bnBack.TabIndex = 0
            Me.bnBack.Text = "上一步(&B)"
            Me.bnBack.UseVisualStyleBackColor = True
            AddHandler Me.bnBack.Click, New System.EventHandler(AddressOf Me.bnPrev_Click)
            '
            'plPages
            '
            Me.plPages.Dock = System.Windows.Forms.DockStyle.Fill
            Me.plPages.Location = New System.Drawing.Point(0, 75)
            Me.plPages.Name = "plPages"
            Me.plPages.Size = New System.Drawing.Size(492, 245)
            Me.plPages.TabIndex = 4
            '
            'WizardControl
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.plPages)
            Me.Controls.Add(Me.plButtons)
            Me.Controls.Add(Me.plWizardPage)
            Me.Name = "WizardControl"
            Me.Size = New System.Drawing.Size(492, 367)
            Me.plWizardPage.ResumeLayout(False)
            Me.plWizardPage.PerformLayout()
            CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
            Me.plButtons.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub


        Private components As System.ComponentModel.IContainer = Nothing
    End Class
End Namespace
