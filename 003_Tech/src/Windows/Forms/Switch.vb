' A four-bit switch editor. Four text boxes show bits 3 down to 0 of a byte, with textBox1 the
' most significant. Setting Value rewrites all four boxes from the bits. Clicking a box flips its
' text between 0 and 1 and sets or clears only that bit. Bits 4 to 7 are never shown, and clicks
' leave them unchanged.
Namespace Windows.Forms

    <System.ComponentModel.DefaultProperty("Value")> Public Class Switch
        Private switchValue As Byte = 0

        Public Sub New()
            MyBase.New()

            InitializeComponent()
        End Sub

        <System.ComponentModel.Category("数据"), System.ComponentModel.Description("开关值")> _
        Public Property Value() As Byte
            Get
                Return Me.switchValue
            End Get

            Set(ByVal Value As Byte)
                ' An unchanged value returns before the boxes are rewritten.
                If Me.switchValue = Value Then Return

                Me.switchValue = Value
                UpdateDataStatus()
            End Set
        End Property

        ''' <summary>
        ''' This path writes switchValue directly rather than through Value, so UpdateDataStatus is
        ''' not called. The clicked box's text has already been set here.
        ''' </summary>
        Private Sub textBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim box As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
            ' Any text other than exactly "1", including empty text, becomes "1"; only "1" becomes
            ' "0".
            If Not (box.Text.Equals("1")) Then
                box.Text = "1"
            Else
                box.Text = "0"
            End If

            If box.Text = "1" Then
                If box Is textBox1 Then
                    ' Example: with switchValue 2, a click that turns textBox1 to "1" gives 2 Or 8
                    ' = 10.
                    switchValue = switchValue Or (1 << 3)
                End If
                If box Is textBox2 Then
                    switchValue = switchValue Or (1 << 2)
                End If
                If box Is textBox3 Then
                    switchValue = switchValue Or (1 << 1)
                End If
                If box Is textBox4 Then
                    switchValue = switchValue Or (1)

                End If

            Else
                If box Is textBox1 Then
                    ' Each mask keeps every other bit: 247, 251, 253 and 254 clear bit 3, 2, 1
                    ' and 0. For example, 15 And 251 = 11.
                    switchValue = switchValue And 247
                End If
                If box Is textBox2 Then
                    switchValue = switchValue And 251
                End If
                If box Is textBox3 Then
                    switchValue = switchValue And 253
                End If
                If box Is textBox4 Then
                    switchValue = switchValue And 254

                End If
            End If

            label1.Focus()
        End Sub

        Private Sub UpdateDataStatus()
            ' Each box tests one bit with a mask. Value 10 (binary 1010) shows 1, 0, 1, 0 in
            ' textBox1 through textBox4.
            If ((switchValue And (1 << 3)) = (1 << 3)) Then
                textBox1.Text = "1"
            Else
                textBox1.Text = "0"
            End If

            If ((switchValue And (1 << 2)) = (1 << 2)) Then
                textBox2.Text = "1"
            Else
                textBox2.Text = "0"
            End If

            If ((switchValue And (1 << 1)) = (1 << 1)) Then
                textBox3.Text = "1"
            Else
                textBox3.Text = "0"
            End If

            If ((switchValue And (1)) = (1)) Then
                textBox4.Text = "1"
            Else
                textBox4.Text = "0"
            End If
        End Sub

    End Class
End Namespace
