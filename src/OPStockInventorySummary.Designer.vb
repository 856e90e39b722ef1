<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPStockInventorySummary
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Me.lblCurrentInventory = New System.Windows.Forms.Label()
        Me.lblShippedLastYear = New System.Windows.Forms.Label()
        Me.lblInventoryMonths = New System.Windows.Forms.Label()
        Me.lblReplenishmentThreshold = New System.Windows.Forms.Label()
        Me.lblCurrentlyOnOrder = New System.Windows.Forms.Label()
        Me.lblCurrentOrderDate = New System.Windows.Forms.Label()
        Me.lblCurrentInventoryValue = New System.Windows.Forms.Label()
        Me.bsThreshold = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblShippedLastYearValue = New System.Windows.Forms.Label()
        Me.lblInventoryMonthsValue = New System.Windows.Forms.Label()
        Me.txtReplenishThreshold = New System.Windows.Forms.TextBox()
        Me.txtCurrentOnOrder = New System.Windows.Forms.TextBox()
        Me.dtmCurrentOrderDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker()
        Me.grdInventoryAdjustment = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.colAdjDate = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.colAdjQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAdjExplanation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAdjUpdatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FSLTIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsNewDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IsChangedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalValuesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalModifiedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalInsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bsAdjustment = New System.Windows.Forms.BindingSource(Me.components)
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExplanation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUpdatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.lblWarningValue = New System.Windows.Forms.Label()
        Me.lblInventoryAdjustments = New System.Windows.Forms.Label()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        CType(Me.bsThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdInventoryAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.MinimumSize = New System.Drawing.Size(796, 25)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "LA/Clinic"
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(796, 25)
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "ModifiedDt", True))
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "ModifiedUser", True))
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.AllCharacters)
        '
        'lblCurrentInventory
        '
        Me.lblCurrentInventory.Location = New System.Drawing.Point(209, 53)
        Me.lblCurrentInventory.Name = "lblCurrentInventory"
        Me.extBase.SetRequired(Me.lblCurrentInventory, False)
        Me.lblCurrentInventory.Size = New System.Drawing.Size(99, 13)
        Me.lblCurrentInventory.TabIndex = 2
        Me.lblCurrentInventory.Text = "Current Inventory:"
        Me.lblCurrentInventory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblShippedLastYear
        '
        Me.lblShippedLastYear.Location = New System.Drawing.Point(178, 76)
        Me.lblShippedLastYear.Name = "lblShippedLastYear"
        Me.extBase.SetRequired(Me.lblShippedLastYear, False)
        Me.lblShippedLastYear.Size = New System.Drawing.Size(131, 13)
        Me.lblShippedLastYear.TabIndex = 6
        Me.lblShippedLastYear.Text = "Received Last 12 Months:"
        Me.lblShippedLastYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInventoryMonths
        '
        Me.lblInventoryMonths.Location = New System.Drawing.Point(211, 102)
        Me.lblInventoryMonths.Name = "lblInventoryMonths"
        Me.extBase.SetRequired(Me.lblInventoryMonths, False)
        Me.lblInventoryMonths.Size = New System.Drawing.Size(97, 13)
        Me.lblInventoryMonths.TabIndex = 8
        Me.lblInventoryMonths.Text = "Inventory Months:"
        Me.lblInventoryMonths.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReplenishmentThreshold
        '
        Me.lblReplenishmentThreshold.Location = New System.Drawing.Point(166, 124)
        Me.lblReplenishmentThreshold.Name = "lblReplenishmentThreshold"
        Me.extBase.SetRequired(Me.lblReplenishmentThreshold, False)
        Me.lblReplenishmentThreshold.Size = New System.Drawing.Size(153, 13)
        Me.lblReplenishmentThreshold.TabIndex = 10
        Me.lblReplenishmentThreshold.Text = "Replenishment Threshold"
        Me.lblReplenishmentThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentlyOnOrder
        '
        Me.lblCurrentlyOnOrder.Location = New System.Drawing.Point(194, 150)
        Me.lblCurrentlyOnOrder.Name = "lblCurrentlyOnOrder"
        Me.extBase.SetRequired(Me.lblCurrentlyOnOrder, False)
        Me.lblCurrentlyOnOrder.Size = New System.Drawing.Size(127, 13)
        Me.lblCurrentlyOnOrder.TabIndex = 12
        Me.lblCurrentlyOnOrder.Text = "Currently On Order"
        Me.lblCurrentlyOnOrder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentOrderDate
        '
        Me.lblCurrentOrderDate.Location = New System.Drawing.Point(193, 178)
        Me.lblCurrentOrderDate.Name = "lblCurrentOrderDate"
        Me.extBase.SetRequired(Me.lblCurrentOrderDate, False)
        Me.lblCurrentOrderDate.Size = New System.Drawing.Size(127, 13)
        Me.lblCurrentOrderDate.TabIndex = 14
        Me.lblCurrentOrderDate.Text = "Current Order Date"
        Me.lblCurrentOrderDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentInventoryValue
        '
        Me.lblCurrentInventoryValue.AutoSize = True
        Me.lblCurrentInventoryValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "currentInv", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.lblCurrentInventoryValue.Location = New System.Drawing.Point(314, 53)
        Me.lblCurrentInventoryValue.Name = "lblCurrentInventoryValue"
        Me.extBase.SetRequired(Me.lblCurrentInventoryValue, False)
        Me.lblCurrentInventoryValue.Size = New System.Drawing.Size(41, 13)
        Me.lblCurrentInventoryValue.TabIndex = 15
        Me.lblCurrentInventoryValue.Text = ""
        '
        'bsThreshold
        '
        Me.bsThreshold.DataMember = "cFilterThresholdList"
        Me.bsThreshold.DataSource = New TALMEBEX.LAClinicFIStockInventory.[Interface].BusinessEntities.cLAClinicFIStockDatasetEntity
        '
        'lblShippedLastYearValue
        '
        Me.lblShippedLastYearValue.AutoSize = True
        Me.lblShippedLastYearValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "recdQuantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.lblShippedLastYearValue.Location = New System.Drawing.Point(314, 76)
        Me.lblShippedLastYearValue.Name = "lblShippedLastYearValue"
        Me.extBase.SetRequired(Me.lblShippedLastYearValue, False)
        Me.lblShippedLastYearValue.Size = New System.Drawing.Size(38, 13)
        Me.lblShippedLastYearValue.TabIndex = 17
        Me.lblShippedLastYearValue.Text = ""
        '
        'lblInventoryMonthsValue
        '
        Me.lblInventoryMonthsValue.AutoSize = True
        Me.lblInventoryMonthsValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "InvMonthValue", True))
        Me.lblInventoryMonthsValue.Location = New System.Drawing.Point(314, 102)
        Me.lblInventoryMonthsValue.Name = "lblInventoryMonthsValue"
        Me.extBase.SetRequired(Me.lblInventoryMonthsValue, False)
        Me.lblInventoryMonthsValue.Size = New System.Drawing.Size(41, 13)
        Me.lblInventoryMonthsValue.TabIndex = 18
        Me.lblInventoryMonthsValue.Text = ""
        '
        'txtReplenishThreshold
        '
        Me.extBase.SetCanBeNegative(Me.txtReplenishThreshold, False)
        Me.txtReplenishThreshold.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "ReplenishmentQty", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.extBase.SetIntegerLength(Me.txtReplenishThreshold, CType(0, Byte))
        Me.txtReplenishThreshold.Location = New System.Drawing.Point(314, 121)
        Me.txtReplenishThreshold.MaxLength = 8
        Me.txtReplenishThreshold.Name = "txtReplenishThreshold"
        Me.txtReplenishThreshold.Size = New System.Drawing.Size(100, 20)
        Me.txtReplenishThreshold.TabIndex = 19
        Me.extBase.SetValueType(Me.txtReplenishThreshold, TALMEBEX.Infrastructure.Control.AcceptedType.IntegerNumbers)
        '
        'txtCurrentOnOrder
        '
        Me.extBase.SetCanBeNegative(Me.txtCurrentOnOrder, False)
        Me.txtCurrentOnOrder.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "OrderQty", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.extBase.SetIntegerLength(Me.txtCurrentOnOrder, CType(0, Byte))
        Me.txtCurrentOnOrder.Location = New System.Drawing.Point(314, 147)
        Me.txtCurrentOnOrder.MaxLength = 8
        Me.txtCurrentOnOrder.Name = "txtCurrentOnOrder"
        Me.txtCurrentOnOrder.Size = New System.Drawing.Size(100, 20)
        Me.txtCurrentOnOrder.TabIndex = 20
        Me.extBase.SetValueType(Me.txtCurrentOnOrder, TALMEBEX.Infrastructure.Control.AcceptedType.IntegerNumbers)
        '
        'dtmCurrentOrderDate
        '
        Me.dtmCurrentOrderDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.CurrentField
        Me.dtmCurrentOrderDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmCurrentOrderDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmCurrentOrderDate.CanBeNull = True
        Me.dtmCurrentOrderDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmCurrentOrderDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("NullableOffset", Me.bsThreshold, "OrderDt", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.dtmCurrentOrderDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.ShortDate
        Me.dtmCurrentOrderDate.IncompleteDate = False
        Me.dtmCurrentOrderDate.Location = New System.Drawing.Point(314, 176)
        Me.dtmCurrentOrderDate.Name = "dtmCurrentOrderDate"
        Me.dtmCurrentOrderDate.ReadOnly = False
        Me.dtmCurrentOrderDate.Size = New System.Drawing.Size(100, 20)
        Me.dtmCurrentOrderDate.SuppressValidation = False
        Me.dtmCurrentOrderDate.TabIndex = 21
        Me.dtmCurrentOrderDate.UseUTC = False
        Me.dtmCurrentOrderDate.UsingShortDate = False
        Me.dtmCurrentOrderDate.Value = New Date(0)
        '
        'grdInventoryAdjustment
        '
        Me.grdInventoryAdjustment.AddRowButton = Nothing
        Me.grdInventoryAdjustment.AllowUserToAddRows = False
        Me.grdInventoryAdjustment.AllowUserToDeleteRows = False
        Me.grdInventoryAdjustment.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdInventoryAdjustment.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdInventoryAdjustment.AutoGenerateColumns = False
        Me.grdInventoryAdjustment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdInventoryAdjustment.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdInventoryAdjustment.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdInventoryAdjustment.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdInventoryAdjustment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInventoryAdjustment.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAdjDate, Me.colAdjQuantity, Me.colAdjExplanation, Me.colAdjUpdatedBy, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.IDDataGridViewTextBoxColumn, Me.FSLTIDDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdInventoryAdjustment.DataSource = Me.bsAdjustment
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdInventoryAdjustment.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdInventoryAdjustment.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdInventoryAdjustment.EnableHeadersVisualStyles = False
        Me.grdInventoryAdjustment.GridColor = System.Drawing.SystemColors.Control
        Me.grdInventoryAdjustment.Location = New System.Drawing.Point(104, 256)
        Me.grdInventoryAdjustment.MultiSelect = False
        Me.grdInventoryAdjustment.Name = "grdInventoryAdjustment"
        Me.grdInventoryAdjustment.RemoveRowButton = Nothing
        Me.grdInventoryAdjustment.RowEditing = -1
        Me.grdInventoryAdjustment.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdInventoryAdjustment.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdInventoryAdjustment.RowHeadersWidth = 21
        Me.grdInventoryAdjustment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdInventoryAdjustment.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdInventoryAdjustment.RowValid = True
        Me.grdInventoryAdjustment.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdInventoryAdjustment.Size = New System.Drawing.Size(662, 180)
        Me.grdInventoryAdjustment.TabIndex = 22
        '
        'colAdjDate
        '
        Me.colAdjDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colAdjDate.CustomFormat = "MM/dd/yyyy"
        Me.colAdjDate.DataPropertyName = "AdjustmentDt"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colAdjDate.DefaultCellStyle = DataGridViewCellStyle6
        Me.colAdjDate.Frozen = True
        Me.colAdjDate.HeaderText = "Adjustment Date"
        Me.colAdjDate.Name = "colAdjDate"
        Me.colAdjDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colAdjDate.UseUTC = False
        Me.colAdjDate.Width = 120
        '
        'colAdjQuantity
        '
        Me.colAdjQuantity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colAdjQuantity.DataPropertyName = "AdjustmentQty"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.colAdjQuantity.DefaultCellStyle = DataGridViewCellStyle7
        Me.colAdjQuantity.HeaderText = "Quantity"
        Me.colAdjQuantity.MaxInputLength = 5
        Me.colAdjQuantity.Name = "colAdjQuantity"
        Me.colAdjQuantity.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colAdjQuantity.Width = 65
        '
        'colAdjExplanation
        '
        Me.colAdjExplanation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colAdjExplanation.DataPropertyName = "Explanation"
        Me.colAdjExplanation.FillWeight = 187.013!
        Me.colAdjExplanation.HeaderText = "Explanation"
        Me.colAdjExplanation.MaxInputLength = 50
        Me.colAdjExplanation.Name = "colAdjExplanation"
        Me.colAdjExplanation.Width = 300
        '
        'colAdjUpdatedBy
        '
        Me.colAdjUpdatedBy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colAdjUpdatedBy.DataPropertyName = "updatedBy"
        Me.colAdjUpdatedBy.FillWeight = 12.98701!
        Me.colAdjUpdatedBy.HeaderText = "Updated By"
        Me.colAdjUpdatedBy.MaxInputLength = 30
        Me.colAdjUpdatedBy.MinimumWidth = 100
        Me.colAdjUpdatedBy.Name = "colAdjUpdatedBy"
        Me.colAdjUpdatedBy.ReadOnly = True
        '
        'ModifyStfpIDDataGridViewTextBoxColumn
        '
        Me.ModifyStfpIDDataGridViewTextBoxColumn.DataPropertyName = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.HeaderText = "ModifiedStfp"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Name = "ModifyStfpIDDataGridViewTextBoxColumn"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'FSLTIDDataGridViewTextBoxColumn
        '
        Me.FSLTIDDataGridViewTextBoxColumn.DataPropertyName = "FSLT_ID"
        Me.FSLTIDDataGridViewTextBoxColumn.HeaderText = "FSLT_ID"
        Me.FSLTIDDataGridViewTextBoxColumn.Name = "FSLTIDDataGridViewTextBoxColumn"
        Me.FSLTIDDataGridViewTextBoxColumn.Visible = False
        '
        'InsertStfpIDDataGridViewTextBoxColumn
        '
        Me.InsertStfpIDDataGridViewTextBoxColumn.DataPropertyName = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.HeaderText = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Name = "InsertStfpIDDataGridViewTextBoxColumn"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'InsertDtDataGridViewTextBoxColumn
        '
        Me.InsertDtDataGridViewTextBoxColumn.DataPropertyName = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.HeaderText = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.Name = "InsertDtDataGridViewTextBoxColumn"
        Me.InsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyDtDataGridViewTextBoxColumn
        '
        Me.ModifyDtDataGridViewTextBoxColumn.DataPropertyName = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.HeaderText = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.Name = "ModifyDtDataGridViewTextBoxColumn"
        Me.ModifyDtDataGridViewTextBoxColumn.Visible = False
        '
        'IsNewDataGridViewCheckBoxColumn
        '
        Me.IsNewDataGridViewCheckBoxColumn.DataPropertyName = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.HeaderText = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.Name = "IsNewDataGridViewCheckBoxColumn"
        Me.IsNewDataGridViewCheckBoxColumn.ReadOnly = True
        Me.IsNewDataGridViewCheckBoxColumn.Visible = False
        '
        'IsChangedDataGridViewCheckBoxColumn
        '
        Me.IsChangedDataGridViewCheckBoxColumn.DataPropertyName = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.HeaderText = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.Name = "IsChangedDataGridViewCheckBoxColumn"
        Me.IsChangedDataGridViewCheckBoxColumn.Visible = False
        '
        'OriginalValuesDataGridViewTextBoxColumn
        '
        Me.OriginalValuesDataGridViewTextBoxColumn.DataPropertyName = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.HeaderText = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.Name = "OriginalValuesDataGridViewTextBoxColumn"
        Me.OriginalValuesDataGridViewTextBoxColumn.Visible = False
        '
        'LocalModifiedDtDataGridViewTextBoxColumn
        '
        Me.LocalModifiedDtDataGridViewTextBoxColumn.DataPropertyName = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.HeaderText = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Name = "LocalModifiedDtDataGridViewTextBoxColumn"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Visible = False
        '
        'LocalInsertDtDataGridViewTextBoxColumn
        '
        Me.LocalInsertDtDataGridViewTextBoxColumn.DataPropertyName = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.HeaderText = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Name = "LocalInsertDtDataGridViewTextBoxColumn"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifiedDateDataGridViewTextBoxColumn
        '
        Me.ModifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.HeaderText = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.Name = "ModifiedDateDataGridViewTextBoxColumn"
        Me.ModifiedDateDataGridViewTextBoxColumn.Visible = False
        '
        'bsAdjustment
        '
        Me.bsAdjustment.DataMember = "cFilteredAdjustmentList"
        Me.bsAdjustment.DataSource = Me.bsThreshold
        '
        'colQuantity
        '
        Me.colQuantity.HeaderText = "Quantity"
        Me.colQuantity.Name = "colQuantity"
        '
        'colExplanation
        '
        Me.colExplanation.HeaderText = "Explanation"
        Me.colExplanation.Name = "colExplanation"
        '
        'colUpdatedBy
        '
        Me.colUpdatedBy.HeaderText = "Updated By"
        Me.colUpdatedBy.Name = "colUpdatedBy"
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(10, 243)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(85, 23)
        Me.btnAddRow.TabIndex = 23
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(10, 271)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(85, 23)
        Me.btnRemoveRow.TabIndex = 24
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'lblWarningValue
        '
        Me.lblWarningValue.AutoSize = True
        Me.lblWarningValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsThreshold, "WarningMsg", True))
        Me.lblWarningValue.Location = New System.Drawing.Point(204, 210)
        Me.lblWarningValue.Name = "lblWarningValue"
        Me.extBase.SetRequired(Me.lblWarningValue, False)
        Me.lblWarningValue.Size = New System.Drawing.Size(41, 13)
        Me.lblWarningValue.TabIndex = 26
        Me.lblWarningValue.Text = ""
        '
        'lblInventoryAdjustments
        '
        Me.lblInventoryAdjustments.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblInventoryAdjustments.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventoryAdjustments.Location = New System.Drawing.Point(104, 243)
        Me.lblInventoryAdjustments.Name = "lblInventoryAdjustments"
        Me.extBase.SetRequired(Me.lblInventoryAdjustments, False)
        Me.lblInventoryAdjustments.Size = New System.Drawing.Size(662, 13)
        Me.lblInventoryAdjustments.TabIndex = 27
        Me.lblInventoryAdjustments.Text = "Inventory Adjustments"
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'OPStockInventorySummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.lblInventoryAdjustments)
        Me.Controls.Add(Me.lblWarningValue)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdInventoryAdjustment)
        Me.Controls.Add(Me.dtmCurrentOrderDate)
        Me.Controls.Add(Me.txtCurrentOnOrder)
        Me.Controls.Add(Me.txtReplenishThreshold)
        Me.Controls.Add(Me.lblInventoryMonthsValue)
        Me.Controls.Add(Me.lblShippedLastYearValue)
        Me.Controls.Add(Me.lblCurrentInventoryValue)
        Me.Controls.Add(Me.lblCurrentOrderDate)
        Me.Controls.Add(Me.lblCurrentlyOnOrder)
        Me.Controls.Add(Me.lblReplenishmentThreshold)
        Me.Controls.Add(Me.lblInventoryMonths)
        Me.Controls.Add(Me.lblShippedLastYear)
        Me.Controls.Add(Me.lblCurrentInventory)
        Me.HeaderText = "Summary"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/LA_Clinic_FI_Stock_Inventory_Summary_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPStockInventorySummary"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentInventory, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblShippedLastYear, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryMonths, 0)
        Me.Controls.SetChildIndex(Me.lblReplenishmentThreshold, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentlyOnOrder, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentInventoryValue, 0)
        Me.Controls.SetChildIndex(Me.lblShippedLastYearValue, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryMonthsValue, 0)
        Me.Controls.SetChildIndex(Me.txtReplenishThreshold, 0)
        Me.Controls.SetChildIndex(Me.txtCurrentOnOrder, 0)
        Me.Controls.SetChildIndex(Me.dtmCurrentOrderDate, 0)
        Me.Controls.SetChildIndex(Me.grdInventoryAdjustment, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblWarningValue, 0)
        Me.Controls.SetChildIndex(Me.lblInventoryAdjustments, 0)
        CType(Me.bsThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdInventoryAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCurrentInventory As System.Windows.Forms.Label
    Friend WithEvents lblShippedLastYear As System.Windows.Forms.Label
    Friend WithEvents lblInventoryMonths As System.Windows.Forms.Label
    Friend WithEvents lblReplenishmentThreshold As System.Windows.Forms.Label
    Friend WithEvents lblCurrentlyOnOrder As System.Windows.Forms.Label
    Friend WithEvents lblCurrentOrderDate As System.Windows.Forms.Label
    Friend WithEvents lblCurrentInventoryValue As System.Windows.Forms.Label
    Friend WithEvents lblShippedLastYearValue As System.Windows.Forms.Label
    Friend WithEvents lblInventoryMonthsValue As System.Windows.Forms.Label
    Friend WithEvents txtReplenishThreshold As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentOnOrder As System.Windows.Forms.TextBox
    Friend WithEvents dtmCurrentOrderDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents grdInventoryAdjustment As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExplanation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUpdatedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents lblWarningValue As System.Windows.Forms.Label
    Friend WithEvents lblInventoryAdjustments As System.Windows.Forms.Label
    Friend WithEvents bsThreshold As System.Windows.Forms.BindingSource
    Friend WithEvents bsAdjustment As System.Windows.Forms.BindingSource
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents colAdjDate As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colAdjQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAdjExplanation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAdjUpdatedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FSLTIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
End Class
