<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortForm

    Inherits System.Windows.Forms.Form

    ' フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub
    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Me.Excel2010RefEdit1 = New Excel2010RefEdit
        Me.SuspendLayout()
        '
        'Excel2010RefEdit1
        '
        Me.Excel2010RefEdit1.AddressRangeAbsolute = False
        Me.Excel2010RefEdit1.Connection = Nothing
        Me.Excel2010RefEdit1.Location = New System.Drawing.Point(12, 12)
        Me.Excel2010RefEdit1.Name = "Excel2010RefEdit1"
        Me.Excel2010RefEdit1.ParentFormRefEdit = Nothing
        Me.Excel2010RefEdit1.SheetAddRange = False
        Me.Excel2010RefEdit1.ShortFormRefEdit = Nothing
        Me.Excel2010RefEdit1.Size = New System.Drawing.Size(195, 27)
        Me.Excel2010RefEdit1.TabIndex = 0
        Me.Excel2010RefEdit1.ViewRangeAll = True
        '
        'ShortForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(218, 50)

        Me.Controls.Add(Me.Excel2010RefEdit1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ShortForm"
        Me.Text = "ShortForm"
        Me.TopMost = True

        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Excel2010RefEdit1 As Excel2010RefEdit

End Class
