<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FM_SearchSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FM_SearchSetting))
        Me.SettingBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.TBSearchWord = New System.Windows.Forms.TextBox()
        Me.TBSearchWord2 = New System.Windows.Forms.TextBox()
        Me.TBSearchWord3 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SettingBtn
        '
        resources.ApplyResources(Me.SettingBtn, "SettingBtn")
        Me.SettingBtn.Name = "SettingBtn"
        Me.SettingBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        resources.ApplyResources(Me.CancelBtn, "CancelBtn")
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'TBSearchWord
        '
        resources.ApplyResources(Me.TBSearchWord, "TBSearchWord")
        Me.TBSearchWord.Name = "TBSearchWord"
        '
        'TBSearchWord2
        '
        resources.ApplyResources(Me.TBSearchWord2, "TBSearchWord2")
        Me.TBSearchWord2.Name = "TBSearchWord2"
        '
        'TBSearchWord3
        '
        resources.ApplyResources(Me.TBSearchWord3, "TBSearchWord3")
        Me.TBSearchWord3.Name = "TBSearchWord3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.Label3.UseMnemonic = False
        '
        'FM_SearchSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TBSearchWord3)
        Me.Controls.Add(Me.TBSearchWord2)
        Me.Controls.Add(Me.TBSearchWord)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.SettingBtn)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FM_SearchSetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SettingBtn As Button
    Friend WithEvents CancelBtn As Button
    Friend WithEvents TBSearchWord As TextBox
    Friend WithEvents TBSearchWord2 As TextBox
    Friend WithEvents TBSearchWord3 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
