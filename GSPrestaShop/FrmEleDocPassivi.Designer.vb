<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleDocPassivi
    Inherits DevComponents.DotNetBar.Office2007Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdNuovo = New System.Windows.Forms.Button()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNuovo
        '
        Me.cmdNuovo.Image = My.Resources.Resources.nuovo
        Me.cmdNuovo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNuovo.Location = New System.Drawing.Point(12, 10)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Size = New System.Drawing.Size(90, 26)
        Me.cmdNuovo.TabIndex = 0
        Me.cmdNuovo.Text = "Nuovo"
        '
        'dgLista
        '
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.Location = New System.Drawing.Point(12, 44)
        Me.dgLista.Name = "dgLista"
        Me.dgLista.Size = New System.Drawing.Size(936, 400)
        Me.dgLista.TabIndex = 1
        '
        'FrmEleDocPassivi
        '
        Me.ClientSize = New System.Drawing.Size(960, 456)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.cmdNuovo)
        Me.Name = "FrmEleDocPassivi"
        Me.Text = "Documenti passivi"
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdNuovo As System.Windows.Forms.Button
    Friend WithEvents dgLista As GSPrestaShop.GridViewStandard
End Class
