<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FM_NewPw
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FM_NewPw))
        Me.P_Page1 = New System.Windows.Forms.Panel()
        Me.Btn_Page1No = New System.Windows.Forms.Button()
        Me.Btn_Page1Yes = New System.Windows.Forms.Button()
        Me.TB_Page1 = New System.Windows.Forms.TextBox()
        Me.P_Page2 = New System.Windows.Forms.Panel()
        Me.TB_PassWord1 = New System.Windows.Forms.TextBox()
        Me.Btn_Page2Back = New System.Windows.Forms.Button()
        Me.Btn_Page2Next = New System.Windows.Forms.Button()
        Me.TB_Page2 = New System.Windows.Forms.TextBox()
        Me.P_Page3 = New System.Windows.Forms.Panel()
        Me.TB_PassWord2 = New System.Windows.Forms.TextBox()
        Me.Btn_Page3Back = New System.Windows.Forms.Button()
        Me.Btn_Page3Next = New System.Windows.Forms.Button()
        Me.TB_Page3 = New System.Windows.Forms.TextBox()
        Me.P_Page4 = New System.Windows.Forms.Panel()
        Me.Btn_Page4Close = New System.Windows.Forms.Button()
        Me.TB_Page4 = New System.Windows.Forms.TextBox()
        Me.P_Page1.SuspendLayout()
        Me.P_Page2.SuspendLayout()
        Me.P_Page3.SuspendLayout()
        Me.P_Page4.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_Page1
        '
        resources.ApplyResources(Me.P_Page1, "P_Page1")
        Me.P_Page1.Controls.Add(Me.Btn_Page1No)
        Me.P_Page1.Controls.Add(Me.Btn_Page1Yes)
        Me.P_Page1.Controls.Add(Me.TB_Page1)
        Me.P_Page1.Name = "P_Page1"
        '
        'Btn_Page1No
        '
        resources.ApplyResources(Me.Btn_Page1No, "Btn_Page1No")
        Me.Btn_Page1No.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Page1No.Name = "Btn_Page1No"
        Me.Btn_Page1No.UseVisualStyleBackColor = True
        '
        'Btn_Page1Yes
        '
        resources.ApplyResources(Me.Btn_Page1Yes, "Btn_Page1Yes")
        Me.Btn_Page1Yes.Name = "Btn_Page1Yes"
        Me.Btn_Page1Yes.UseVisualStyleBackColor = True
        '
        'TB_Page1
        '
        resources.ApplyResources(Me.TB_Page1, "TB_Page1")
        Me.TB_Page1.Name = "TB_Page1"
        Me.TB_Page1.ReadOnly = True
        Me.TB_Page1.TabStop = False
        '
        'P_Page2
        '
        resources.ApplyResources(Me.P_Page2, "P_Page2")
        Me.P_Page2.Controls.Add(Me.TB_PassWord1)
        Me.P_Page2.Controls.Add(Me.Btn_Page2Back)
        Me.P_Page2.Controls.Add(Me.Btn_Page2Next)
        Me.P_Page2.Controls.Add(Me.TB_Page2)
        Me.P_Page2.Name = "P_Page2"
        '
        'TB_PassWord1
        '
        resources.ApplyResources(Me.TB_PassWord1, "TB_PassWord1")
        Me.TB_PassWord1.Name = "TB_PassWord1"
        '
        'Btn_Page2Back
        '
        resources.ApplyResources(Me.Btn_Page2Back, "Btn_Page2Back")
        Me.Btn_Page2Back.Name = "Btn_Page2Back"
        Me.Btn_Page2Back.UseVisualStyleBackColor = True
        '
        'Btn_Page2Next
        '
        resources.ApplyResources(Me.Btn_Page2Next, "Btn_Page2Next")
        Me.Btn_Page2Next.Name = "Btn_Page2Next"
        Me.Btn_Page2Next.UseVisualStyleBackColor = True
        '
        'TB_Page2
        '
        resources.ApplyResources(Me.TB_Page2, "TB_Page2")
        Me.TB_Page2.Name = "TB_Page2"
        Me.TB_Page2.ReadOnly = True
        Me.TB_Page2.TabStop = False
        '
        'P_Page3
        '
        resources.ApplyResources(Me.P_Page3, "P_Page3")
        Me.P_Page3.Controls.Add(Me.TB_PassWord2)
        Me.P_Page3.Controls.Add(Me.Btn_Page3Back)
        Me.P_Page3.Controls.Add(Me.Btn_Page3Next)
        Me.P_Page3.Controls.Add(Me.TB_Page3)
        Me.P_Page3.Name = "P_Page3"
        '
        'TB_PassWord2
        '
        resources.ApplyResources(Me.TB_PassWord2, "TB_PassWord2")
        Me.TB_PassWord2.Name = "TB_PassWord2"
        '
        'Btn_Page3Back
        '
        resources.ApplyResources(Me.Btn_Page3Back, "Btn_Page3Back")
        Me.Btn_Page3Back.Name = "Btn_Page3Back"
        Me.Btn_Page3Back.UseVisualStyleBackColor = True
        '
        'Btn_Page3Next
        '
        resources.ApplyResources(Me.Btn_Page3Next, "Btn_Page3Next")
        Me.Btn_Page3Next.Name = "Btn_Page3Next"
        Me.Btn_Page3Next.UseVisualStyleBackColor = True
        '
        'TB_Page3
        '
        resources.ApplyResources(Me.TB_Page3, "TB_Page3")
        Me.TB_Page3.Name = "TB_Page3"
        Me.TB_Page3.ReadOnly = True
        Me.TB_Page3.TabStop = False
        '
        'P_Page4
        '
        resources.ApplyResources(Me.P_Page4, "P_Page4")
        Me.P_Page4.Controls.Add(Me.Btn_Page4Close)
        Me.P_Page4.Controls.Add(Me.TB_Page4)
        Me.P_Page4.Name = "P_Page4"
        '
        'Btn_Page4Close
        '
        resources.ApplyResources(Me.Btn_Page4Close, "Btn_Page4Close")
        Me.Btn_Page4Close.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_Page4Close.Name = "Btn_Page4Close"
        Me.Btn_Page4Close.UseVisualStyleBackColor = True
        '
        'TB_Page4
        '
        resources.ApplyResources(Me.TB_Page4, "TB_Page4")
        Me.TB_Page4.Name = "TB_Page4"
        Me.TB_Page4.ReadOnly = True
        Me.TB_Page4.TabStop = False
        '
        'FM_NewPw
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.P_Page4)
        Me.Controls.Add(Me.P_Page3)
        Me.Controls.Add(Me.P_Page2)
        Me.Controls.Add(Me.P_Page1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FM_NewPw"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.P_Page1.ResumeLayout(False)
        Me.P_Page1.PerformLayout()
        Me.P_Page2.ResumeLayout(False)
        Me.P_Page2.PerformLayout()
        Me.P_Page3.ResumeLayout(False)
        Me.P_Page3.PerformLayout()
        Me.P_Page4.ResumeLayout(False)
        Me.P_Page4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents P_Page1 As Panel
    Friend WithEvents TB_Page1 As TextBox
    Friend WithEvents Btn_Page1No As Button
    Friend WithEvents Btn_Page1Yes As Button
    Friend WithEvents P_Page2 As Panel
    Friend WithEvents Btn_Page2Back As Button
    Friend WithEvents Btn_Page2Next As Button
    Friend WithEvents TB_Page2 As TextBox
    Friend WithEvents TB_PassWord1 As TextBox
    Friend WithEvents P_Page3 As Panel
    Friend WithEvents TB_PassWord2 As TextBox
    Friend WithEvents Btn_Page3Back As Button
    Friend WithEvents Btn_Page3Next As Button
    Friend WithEvents TB_Page3 As TextBox
    Friend WithEvents P_Page4 As Panel
    Friend WithEvents Btn_Page4Close As Button
    Friend WithEvents TB_Page4 As TextBox
End Class
