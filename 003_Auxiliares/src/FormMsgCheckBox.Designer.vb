<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMsgCheckBox
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RichTextBoxMensagem = New System.Windows.Forms.RichTextBox()
        Me.CheckBoxMensagem = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RichTextBoxMensagem
        '
        Me.RichTextBoxMensagem.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxMensagem.Name = "RichTextBoxMensagem"
        Me.RichTextBoxMensagem.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.RichTextBoxMensagem.Size = New System.Drawing.Size(381, 152)
        Me.RichTextBoxMensagem.TabIndex = 2
        Me.RichTextBoxMensagem.Text = ""
        '
        'CheckBoxMensagem
        '
        Me.CheckBoxMensagem.AutoSize = True
        Me.CheckBoxMensagem.Location = New System.Drawing.Point(10, 160)
        Me.CheckBoxMensagem.Name = "CheckBoxMensagem"
        Me.CheckBoxMensagem.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxMensagem.TabIndex = 3
        Me.CheckBoxMensagem.Text = "CheckBoxMensagem"
        Me.CheckBoxMensagem.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(109, 193)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(200, 193)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FormMsgCheckBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 231)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBoxMensagem)
        Me.Controls.Add(Me.RichTextBoxMensagem)
        Me.Name = "FormMsgCheckBox"
        Me.Text = "FormMsgCheckBox"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents RichTextBoxMensagem As RichTextBox
    Public WithEvents CheckBoxMensagem As CheckBox
    Public WithEvents Button1 As Button
    Public WithEvents Button2 As Button
End Class
