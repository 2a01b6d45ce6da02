<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransactionLog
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransactionLog))
        Me.logGrid = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionLogBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.betTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ref = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.apiResponse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.responseTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BOdds3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BOdds2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BOdds1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LOdds1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LOdds2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LOdds3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.logGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TransactionLogBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'logGrid
        '
        Me.logGrid.AllowUserToAddRows = False
        Me.logGrid.AllowUserToDeleteRows = False
        Me.logGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.logGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.id, Me.betTime, Me.ref, Me.desc, Me.apiResponse, Me.responseTime, Me.BOdds3, Me.BOdds2, Me.BOdds1, Me.LOdds1, Me.LOdds2, Me.LOdds3})
        Me.logGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.logGrid.Location = New System.Drawing.Point(0, 0)
        Me.logGrid.Name = "logGrid"
        Me.logGrid.ReadOnly = True
        Me.logGrid.RowHeadersVisible = False
        Me.logGrid.Size = New System.Drawing.Size(867, 407)
        Me.logGrid.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 70
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.SkyBlue
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn2.HeaderText = "B Odds 3"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.SkyBlue
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn3.HeaderText = "B Odds 2"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.SkyBlue
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn4.HeaderText = "B Odds 1"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Thistle
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn5.HeaderText = "L Odds 1"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Thistle
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn6.HeaderText = "L Odds 2"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Thistle
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn7.HeaderText = "L Odds 3"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Time"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 120
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Bet Ref"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 80
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.Width = 350
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "API response"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "Response (ms)"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'TransactionLogBindingSource
        '
        Me.TransactionLogBindingSource.DataSource = GetType(TransactionLog)
        '
        'id
        '
        Me.id.HeaderText = "ID"
        Me.id.Name = "id"
        Me.id.ReadOnly = True
        Me.id.Width = 70
        '
        'betTime
        '
        Me.betTime.HeaderText = "Time"
        Me.betTime.Name = "betTime"
        Me.betTime.ReadOnly = True
        Me.betTime.Width = 120
        '
        'ref
        '
        Me.ref.HeaderText = "Bet Ref"
        Me.ref.Name = "ref"
        Me.ref.ReadOnly = True
        Me.ref.Width = 80
        '
        'desc
        '
        Me.desc.HeaderText = "Description"
        Me.desc.Name = "desc"
        Me.desc.ReadOnly = True
        Me.desc.Width = 350
        '
        'apiResponse
        '
        Me.apiResponse.HeaderText = "API response"
        Me.apiResponse.Name = "apiResponse"
        Me.apiResponse.ReadOnly = True
        '
        'responseTime
        '
        Me.responseTime.HeaderText = "Response (ms)"
        Me.responseTime.Name = "responseTime"
        Me.responseTime.ReadOnly = True
        '
        'BOdds3
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.SkyBlue
        Me.BOdds3.DefaultCellStyle = DataGridViewCellStyle7
        Me.BOdds3.HeaderText = "B Odds 3"
        Me.BOdds3.Name = "BOdds3"
        Me.BOdds3.ReadOnly = True
        '
        'BOdds2
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.SkyBlue
        Me.BOdds2.DefaultCellStyle = DataGridViewCellStyle8
        Me.BOdds2.HeaderText = "B Odds 2"
        Me.BOdds2.Name = "BOdds2"
        Me.BOdds2.ReadOnly = True
        '
        'BOdds1
        '
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.SkyBlue
        Me.BOdds1.DefaultCellStyle = DataGridViewCellStyle9
        Me.BOdds1.HeaderText = "B Odds 1"
        Me.BOdds1.Name = "BOdds1"
        Me.BOdds1.ReadOnly = True
        '
        'LOdds1
        '
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Thistle
        Me.LOdds1.DefaultCellStyle = DataGridViewCellStyle10
        Me.LOdds1.HeaderText = "L Odds 1"
        Me.LOdds1.Name = "LOdds1"
        Me.LOdds1.ReadOnly = True
        '
        'LOdds2
        '
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Thistle
        Me.LOdds2.DefaultCellStyle = DataGridViewCellStyle11
        Me.LOdds2.HeaderText = "L Odds 2"
        Me.LOdds2.Name = "LOdds2"
        Me.LOdds2.ReadOnly = True
        '
        'LOdds3
        '
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Thistle
        Me.LOdds3.DefaultCellStyle = DataGridViewCellStyle12
        Me.LOdds3.HeaderText = "L Odds 3"
        Me.LOdds3.Name = "LOdds3"
        Me.LOdds3.ReadOnly = True
        '
        'TransactionLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(867, 407)
        Me.Controls.Add(Me.logGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TransactionLog"
        Me.ShowInTaskbar = False
        Me.Text = "Transaction Log"
        CType(Me.logGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TransactionLogBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents logGrid As DataGridView
    Friend WithEvents TransactionLogBindingSource As BindingSource
    Friend WithEvents id As DataGridViewTextBoxColumn
    Friend WithEvents betTime As DataGridViewTextBoxColumn
    Friend WithEvents ref As DataGridViewTextBoxColumn
    Friend WithEvents desc As DataGridViewTextBoxColumn
    Friend WithEvents apiResponse As DataGridViewTextBoxColumn
    Friend WithEvents responseTime As DataGridViewTextBoxColumn
    Friend WithEvents BOdds3 As DataGridViewTextBoxColumn
    Friend WithEvents BOdds2 As DataGridViewTextBoxColumn
    Friend WithEvents BOdds1 As DataGridViewTextBoxColumn
    Friend WithEvents LOdds1 As DataGridViewTextBoxColumn
    Friend WithEvents LOdds2 As DataGridViewTextBoxColumn
    Friend WithEvents LOdds3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
End Class
