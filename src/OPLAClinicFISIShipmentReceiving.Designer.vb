<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPLAClinicFISIShipmentReceiving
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
        Me.components = New System.ComponentModel.Container
        Me.WicPanel1 = New TALMEBEX.Infrastructure.Control.WICPanel
        Me.rdoShippedNotReceived = New System.Windows.Forms.RadioButton
        Me.rdoReceivedNotVerified = New System.Windows.Forms.RadioButton
        Me.rdoReceivedVerified = New System.Windows.Forms.RadioButton
        Me.dtmReceivedDate = New TALMEBEX.Infrastructure.Control.WICDateTimePicker
        Me.bsStockShipment = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsStockReceipt = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblReceivedDate = New System.Windows.Forms.Label
        Me.lblClinic = New System.Windows.Forms.Label
        Me.lblTotalQty = New System.Windows.Forms.Label
        Me.lblLocalAgency = New System.Windows.Forms.Label
        Me.lbllLocalAgency = New System.Windows.Forms.Label
        Me.lblTotalQuantity = New System.Windows.Forms.Label
        Me.lblQtyPerBoxShipped = New System.Windows.Forms.Label
        Me.lblBoxQtyShipped = New System.Windows.Forms.Label
        Me.lblUpdatedByValue = New System.Windows.Forms.Label
        Me.lblUpdatedBy = New System.Windows.Forms.Label
        Me.lblBoxQtyNotReceived = New System.Windows.Forms.Label
        Me.lblBoxQtyReceived = New System.Windows.Forms.Label
        Me.lblVerifiedByValue = New System.Windows.Forms.Label
        Me.lblVerifiedBy = New System.Windows.Forms.Label
        Me.lblClinicValue = New System.Windows.Forms.Label
        Me.lblBoxQtyShippedValue = New System.Windows.Forms.Label
        Me.lblQtyPerBoxShippedValue = New System.Windows.Forms.Label
        Me.btnVerify = New System.Windows.Forms.Button
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.txtBoxQuantityRecd = New System.Windows.Forms.TextBox
        Me.txtBoxQuantityNotRecd = New System.Windows.Forms.TextBox
        Me.hpHelp = New System.Windows.Forms.HelpProvider
        CType(Me.bsStockShipment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsStockReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.baseNavigatorUserControl.NavigatorLabelText = "Expected Shipments"
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(796, 25)
        '
        'extBase
        '
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.All)
        '
        'WicPanel1
        '
        Me.WicPanel1.BorderColor = System.Drawing.Color.LightGray
        Me.WicPanel1.EdgesSquare = False
        Me.WicPanel1.Location = New System.Drawing.Point(155, 54)
        Me.WicPanel1.MyReadOnly = False
        Me.WicPanel1.Name = "WicPanel1"
        Me.WicPanel1.ReadOnly = False
        Me.WicPanel1.RegionColor = System.Drawing.Color.Transparent
        Me.WicPanel1.Size = New System.Drawing.Size(467, 39)
        Me.WicPanel1.TabIndex = 1
        '
        'rdoShippedNotReceived
        '
        Me.rdoShippedNotReceived.AutoSize = True
        Me.rdoShippedNotReceived.Location = New System.Drawing.Point(179, 65)
        Me.rdoShippedNotReceived.Name = "rdoShippedNotReceived"
        Me.rdoShippedNotReceived.Size = New System.Drawing.Size(130, 17)
        Me.rdoShippedNotReceived.TabIndex = 2
        Me.rdoShippedNotReceived.TabStop = True
        Me.rdoShippedNotReceived.Text = "Shipped Not Received"
        Me.extBase.SetToggle(Me.rdoShippedNotReceived, False)
        Me.rdoShippedNotReceived.UseVisualStyleBackColor = True
        '
        'rdoReceivedNotVerified
        '
        Me.rdoReceivedNotVerified.AutoSize = True
        Me.rdoReceivedNotVerified.Location = New System.Drawing.Point(332, 65)
        Me.rdoReceivedNotVerified.Name = "rdoReceivedNotVerified"
        Me.rdoReceivedNotVerified.Size = New System.Drawing.Size(128, 17)
        Me.rdoReceivedNotVerified.TabIndex = 3
        Me.rdoReceivedNotVerified.TabStop = True
        Me.rdoReceivedNotVerified.Text = "Received Not Verified"
        Me.extBase.SetToggle(Me.rdoReceivedNotVerified, False)
        Me.rdoReceivedNotVerified.UseVisualStyleBackColor = True
        '
        'rdoReceivedVerified
        '
        Me.rdoReceivedVerified.AutoSize = True
        Me.rdoReceivedVerified.Location = New System.Drawing.Point(481, 65)
        Me.rdoReceivedVerified.Name = "rdoReceivedVerified"
        Me.rdoReceivedVerified.Size = New System.Drawing.Size(129, 17)
        Me.rdoReceivedVerified.TabIndex = 4
        Me.rdoReceivedVerified.TabStop = True
        Me.rdoReceivedVerified.Text = "Received and Verified"
        Me.extBase.SetToggle(Me.rdoReceivedVerified, False)
        Me.rdoReceivedVerified.UseVisualStyleBackColor = True
        '
        'dtmReceivedDate
        '
        Me.dtmReceivedDate.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateTimeOffset
        Me.dtmReceivedDate.CalendarForeColor = System.Drawing.Color.Empty
        Me.dtmReceivedDate.CalendarMonthBackground = System.Drawing.Color.Empty
        Me.dtmReceivedDate.CanBeNull = True
        Me.dtmReceivedDate.CustomFormat = "MM/dd/yyyy"
        Me.dtmReceivedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("NullableOffset", Me.bsStockShipment, "ReceivedDt", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.dtmReceivedDate.DateType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.DateTypes.DateTime
        Me.dtmReceivedDate.IncompleteDate = False
        Me.dtmReceivedDate.Location = New System.Drawing.Point(385, 237)
        Me.dtmReceivedDate.Name = "dtmReceivedDate"
        Me.dtmReceivedDate.ReadOnly = False
        Me.dtmReceivedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtmReceivedDate.SuppressValidation = False
        Me.dtmReceivedDate.TabIndex = 16
        Me.dtmReceivedDate.UseUTC = False
        Me.dtmReceivedDate.UsingShortDate = False
        Me.dtmReceivedDate.Value = New Date(CType(0, Long))
        '
        'bsStockShipment
        '
        Me.bsStockShipment.DataMember = "cFilteredShipmentList"
        Me.bsStockShipment.DataSource = Me.bsStockReceipt
        '
        'bsStockReceipt
        '
        Me.bsStockReceipt.DataMember = "cFIStockStateReceiptList"
        Me.bsStockReceipt.DataSource = GetType(TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities.cLAClinicFIStockDatasetEntity)
        '
        'lblReceivedDate
        '
        Me.lblReceivedDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReceivedDate.Location = New System.Drawing.Point(281, 241)
        Me.lblReceivedDate.Name = "lblReceivedDate"
        Me.extBase.SetRequired(Me.lblReceivedDate, False)
        Me.lblReceivedDate.Size = New System.Drawing.Size(110, 13)
        Me.lblReceivedDate.TabIndex = 15
        Me.lblReceivedDate.Text = "Received Date"
        Me.lblReceivedDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClinic
        '
        Me.lblClinic.Location = New System.Drawing.Point(345, 218)
        Me.lblClinic.Name = "lblClinic"
        Me.extBase.SetRequired(Me.lblClinic, False)
        Me.lblClinic.Size = New System.Drawing.Size(35, 13)
        Me.lblClinic.TabIndex = 13
        Me.lblClinic.Text = "Clinic:"
        Me.lblClinic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalQty
        '
        Me.lblTotalQty.AutoSize = True
        Me.lblTotalQty.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "TotalQuantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,###"))
        Me.lblTotalQty.Location = New System.Drawing.Point(383, 172)
        Me.lblTotalQty.Name = "lblTotalQty"
        Me.extBase.SetRequired(Me.lblTotalQty, False)
        Me.lblTotalQty.Size = New System.Drawing.Size(41, 13)
        Me.lblTotalQty.TabIndex = 10
        Me.lblTotalQty.Text = ""
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.Location = New System.Drawing.Point(306, 195)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(74, 13)
        Me.lblLocalAgency.TabIndex = 11
        Me.lblLocalAgency.Text = "Local Agency:"
        Me.lblLocalAgency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbllLocalAgency
        '
        Me.lbllLocalAgency.AutoSize = True
        Me.lbllLocalAgency.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "LAName", True))
        Me.lbllLocalAgency.Location = New System.Drawing.Point(382, 194)
        Me.lbllLocalAgency.Name = "lbllLocalAgency"
        Me.extBase.SetRequired(Me.lbllLocalAgency, False)
        Me.lbllLocalAgency.Size = New System.Drawing.Size(38, 13)
        Me.lbllLocalAgency.TabIndex = 12
        Me.lbllLocalAgency.Text = ""
        '
        'lblTotalQuantity
        '
        Me.lblTotalQuantity.Location = New System.Drawing.Point(300, 172)
        Me.lblTotalQuantity.Name = "lblTotalQuantity"
        Me.extBase.SetRequired(Me.lblTotalQuantity, False)
        Me.lblTotalQuantity.Size = New System.Drawing.Size(80, 13)
        Me.lblTotalQuantity.TabIndex = 9
        Me.lblTotalQuantity.Text = "Total Quantity:"
        Me.lblTotalQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblQtyPerBoxShipped
        '
        Me.lblQtyPerBoxShipped.Location = New System.Drawing.Point(246, 147)
        Me.lblQtyPerBoxShipped.Name = "lblQtyPerBoxShipped"
        Me.extBase.SetRequired(Me.lblQtyPerBoxShipped, False)
        Me.lblQtyPerBoxShipped.Size = New System.Drawing.Size(134, 13)
        Me.lblQtyPerBoxShipped.TabIndex = 7
        Me.lblQtyPerBoxShipped.Text = "Quantity Per Box Shipped:"
        Me.lblQtyPerBoxShipped.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBoxQtyShipped
        '
        Me.lblBoxQtyShipped.AutoSize = True
        Me.lblBoxQtyShipped.Location = New System.Drawing.Point(265, 122)
        Me.lblBoxQtyShipped.Name = "lblBoxQtyShipped"
        Me.extBase.SetRequired(Me.lblBoxQtyShipped, False)
        Me.lblBoxQtyShipped.Size = New System.Drawing.Size(115, 13)
        Me.lblBoxQtyShipped.TabIndex = 5
        Me.lblBoxQtyShipped.Text = "Box Quantity Shipped:"
        Me.lblBoxQtyShipped.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUpdatedByValue
        '
        Me.lblUpdatedByValue.AutoSize = True
        Me.lblUpdatedByValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "UpdatedStfpName", True))
        Me.lblUpdatedByValue.Location = New System.Drawing.Point(382, 325)
        Me.lblUpdatedByValue.Name = "lblUpdatedByValue"
        Me.extBase.SetRequired(Me.lblUpdatedByValue, False)
        Me.lblUpdatedByValue.Size = New System.Drawing.Size(41, 13)
        Me.lblUpdatedByValue.TabIndex = 22
        Me.lblUpdatedByValue.Text = ""
        '
        'lblUpdatedBy
        '
        Me.lblUpdatedBy.Location = New System.Drawing.Point(313, 325)
        Me.lblUpdatedBy.Name = "lblUpdatedBy"
        Me.extBase.SetRequired(Me.lblUpdatedBy, False)
        Me.lblUpdatedBy.Size = New System.Drawing.Size(67, 13)
        Me.lblUpdatedBy.TabIndex = 21
        Me.lblUpdatedBy.Text = "Updated By:"
        Me.lblUpdatedBy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBoxQtyNotReceived
        '
        Me.lblBoxQtyNotReceived.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBoxQtyNotReceived.Location = New System.Drawing.Point(225, 298)
        Me.lblBoxQtyNotReceived.Name = "lblBoxQtyNotReceived"
        Me.extBase.SetRequired(Me.lblBoxQtyNotReceived, False)
        Me.lblBoxQtyNotReceived.Size = New System.Drawing.Size(166, 13)
        Me.lblBoxQtyNotReceived.TabIndex = 19
        Me.lblBoxQtyNotReceived.Text = "Box Quantity Not Received"
        Me.lblBoxQtyNotReceived.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBoxQtyReceived
        '
        Me.lblBoxQtyReceived.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBoxQtyReceived.Location = New System.Drawing.Point(243, 266)
        Me.lblBoxQtyReceived.Name = "lblBoxQtyReceived"
        Me.extBase.SetRequired(Me.lblBoxQtyReceived, False)
        Me.lblBoxQtyReceived.Size = New System.Drawing.Size(148, 13)
        Me.lblBoxQtyReceived.TabIndex = 17
        Me.lblBoxQtyReceived.Text = "Box Quantity Received"
        Me.lblBoxQtyReceived.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVerifiedByValue
        '
        Me.lblVerifiedByValue.AutoSize = True
        Me.lblVerifiedByValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "VerifyStfpName", True))
        Me.lblVerifiedByValue.Location = New System.Drawing.Point(382, 350)
        Me.lblVerifiedByValue.Name = "lblVerifiedByValue"
        Me.extBase.SetRequired(Me.lblVerifiedByValue, False)
        Me.lblVerifiedByValue.Size = New System.Drawing.Size(41, 13)
        Me.lblVerifiedByValue.TabIndex = 24
        Me.lblVerifiedByValue.Text = ""
        '
        'lblVerifiedBy
        '
        Me.lblVerifiedBy.Location = New System.Drawing.Point(318, 350)
        Me.lblVerifiedBy.Name = "lblVerifiedBy"
        Me.extBase.SetRequired(Me.lblVerifiedBy, False)
        Me.lblVerifiedBy.Size = New System.Drawing.Size(62, 13)
        Me.lblVerifiedBy.TabIndex = 23
        Me.lblVerifiedBy.Text = "Verified By:"
        Me.lblVerifiedBy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClinicValue
        '
        Me.lblClinicValue.AutoSize = True
        Me.lblClinicValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "ClinicName", True))
        Me.lblClinicValue.Location = New System.Drawing.Point(382, 218)
        Me.lblClinicValue.Name = "lblClinicValue"
        Me.extBase.SetRequired(Me.lblClinicValue, False)
        Me.lblClinicValue.Size = New System.Drawing.Size(41, 13)
        Me.lblClinicValue.TabIndex = 14
        Me.lblClinicValue.Text = ""
        '
        'lblBoxQtyShippedValue
        '
        Me.lblBoxQtyShippedValue.AutoSize = True
        Me.lblBoxQtyShippedValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "BoxQuantity", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,###"))
        Me.lblBoxQtyShippedValue.Location = New System.Drawing.Point(382, 122)
        Me.lblBoxQtyShippedValue.Name = "lblBoxQtyShippedValue"
        Me.extBase.SetRequired(Me.lblBoxQtyShippedValue, False)
        Me.lblBoxQtyShippedValue.Size = New System.Drawing.Size(0, 13)
        Me.lblBoxQtyShippedValue.TabIndex = 6
        '
        'lblQtyPerBoxShippedValue
        '
        Me.lblQtyPerBoxShippedValue.AutoSize = True
        Me.lblQtyPerBoxShippedValue.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "QuantityPerBox", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,###"))
        Me.lblQtyPerBoxShippedValue.Location = New System.Drawing.Point(382, 147)
        Me.lblQtyPerBoxShippedValue.Name = "lblQtyPerBoxShippedValue"
        Me.extBase.SetRequired(Me.lblQtyPerBoxShippedValue, False)
        Me.lblQtyPerBoxShippedValue.Size = New System.Drawing.Size(41, 13)
        Me.lblQtyPerBoxShippedValue.TabIndex = 8
        Me.lblQtyPerBoxShippedValue.Text = ""
        '
        'btnVerify
        '
        Me.btnVerify.Enabled = False
        Me.btnVerify.Location = New System.Drawing.Point(86, 126)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(75, 23)
        Me.btnVerify.TabIndex = 25
        Me.btnVerify.Text = "&Verify"
        Me.btnVerify.UseVisualStyleBackColor = True
        '
        'txtBoxQuantityRecd
        '
        Me.extBase.SetCanBeNegative(Me.txtBoxQuantityRecd, False)
        Me.txtBoxQuantityRecd.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "BoxesReceivedNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.extBase.SetIntegerLength(Me.txtBoxQuantityRecd, CType(0, Byte))
        Me.txtBoxQuantityRecd.Location = New System.Drawing.Point(385, 264)
        Me.txtBoxQuantityRecd.MaxLength = 8
        Me.txtBoxQuantityRecd.Name = "txtBoxQuantityRecd"
        Me.txtBoxQuantityRecd.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxQuantityRecd.TabIndex = 18
        Me.extBase.SetValueType(Me.txtBoxQuantityRecd, TALMEBEX.Infrastructure.Control.AcceptedType.WholeNumber)
        '
        'txtBoxQuantityNotRecd
        '
        Me.extBase.SetCanBeNegative(Me.txtBoxQuantityNotRecd, False)
        Me.txtBoxQuantityNotRecd.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsStockShipment, "BoxesNotReceivedNr", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, Nothing, "#,##0"))
        Me.extBase.SetIntegerLength(Me.txtBoxQuantityNotRecd, CType(0, Byte))
        Me.txtBoxQuantityNotRecd.Location = New System.Drawing.Point(385, 295)
        Me.txtBoxQuantityNotRecd.MaxLength = 8
        Me.txtBoxQuantityNotRecd.Name = "txtBoxQuantityNotRecd"
        Me.txtBoxQuantityNotRecd.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxQuantityNotRecd.TabIndex = 20
        Me.extBase.SetValueType(Me.txtBoxQuantityNotRecd, TALMEBEX.Infrastructure.Control.AcceptedType.WholeNumber)
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'OPLAClinicFISIShipmentReceiving
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtBoxQuantityNotRecd)
        Me.Controls.Add(Me.txtBoxQuantityRecd)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.lblQtyPerBoxShippedValue)
        Me.Controls.Add(Me.lblBoxQtyShippedValue)
        Me.Controls.Add(Me.lblClinicValue)
        Me.Controls.Add(Me.lblVerifiedByValue)
        Me.Controls.Add(Me.lblVerifiedBy)
        Me.Controls.Add(Me.lblUpdatedByValue)
        Me.Controls.Add(Me.lblUpdatedBy)
        Me.Controls.Add(Me.lblBoxQtyNotReceived)
        Me.Controls.Add(Me.lblBoxQtyReceived)
        Me.Controls.Add(Me.dtmReceivedDate)
        Me.Controls.Add(Me.lblReceivedDate)
        Me.Controls.Add(Me.lblClinic)
        Me.Controls.Add(Me.lblTotalQty)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.lbllLocalAgency)
        Me.Controls.Add(Me.lblTotalQuantity)
        Me.Controls.Add(Me.lblQtyPerBoxShipped)
        Me.Controls.Add(Me.lblBoxQtyShipped)
        Me.Controls.Add(Me.rdoReceivedVerified)
        Me.Controls.Add(Me.rdoReceivedNotVerified)
        Me.Controls.Add(Me.rdoShippedNotReceived)
        Me.Controls.Add(Me.WicPanel1)
        Me.HeaderText = "Shipment Receiving"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/LA_Clinic_FI_Stock_Inventory_Shipment_Receiving_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPLAClinicFISIShipmentReceiving"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.WicPanel1, 0)
        Me.Controls.SetChildIndex(Me.rdoShippedNotReceived, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.rdoReceivedNotVerified, 0)
        Me.Controls.SetChildIndex(Me.rdoReceivedVerified, 0)
        Me.Controls.SetChildIndex(Me.lblBoxQtyShipped, 0)
        Me.Controls.SetChildIndex(Me.lblQtyPerBoxShipped, 0)
        Me.Controls.SetChildIndex(Me.lblTotalQuantity, 0)
        Me.Controls.SetChildIndex(Me.lbllLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.lblTotalQty, 0)
        Me.Controls.SetChildIndex(Me.lblClinic, 0)
        Me.Controls.SetChildIndex(Me.lblReceivedDate, 0)
        Me.Controls.SetChildIndex(Me.dtmReceivedDate, 0)
        Me.Controls.SetChildIndex(Me.lblBoxQtyReceived, 0)
        Me.Controls.SetChildIndex(Me.lblBoxQtyNotReceived, 0)
        Me.Controls.SetChildIndex(Me.lblUpdatedBy, 0)
        Me.Controls.SetChildIndex(Me.lblUpdatedByValue, 0)
        Me.Controls.SetChildIndex(Me.lblVerifiedBy, 0)
        Me.Controls.SetChildIndex(Me.lblVerifiedByValue, 0)
        Me.Controls.SetChildIndex(Me.lblClinicValue, 0)
        Me.Controls.SetChildIndex(Me.lblBoxQtyShippedValue, 0)
        Me.Controls.SetChildIndex(Me.lblQtyPerBoxShippedValue, 0)
        Me.Controls.SetChildIndex(Me.btnVerify, 0)
        Me.Controls.SetChildIndex(Me.txtBoxQuantityRecd, 0)
        Me.Controls.SetChildIndex(Me.txtBoxQuantityNotRecd, 0)
        CType(Me.bsStockShipment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsStockReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WicPanel1 As TALMEBEX.Infrastructure.Control.WICPanel
    Friend WithEvents rdoShippedNotReceived As System.Windows.Forms.RadioButton
    Friend WithEvents rdoReceivedNotVerified As System.Windows.Forms.RadioButton
    Friend WithEvents rdoReceivedVerified As System.Windows.Forms.RadioButton
    Friend WithEvents dtmReceivedDate As TALMEBEX.Infrastructure.Control.WICDateTimePicker
    Friend WithEvents lblReceivedDate As System.Windows.Forms.Label
    Friend WithEvents lblClinic As System.Windows.Forms.Label
    Friend WithEvents lblTotalQty As System.Windows.Forms.Label
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents lbllLocalAgency As System.Windows.Forms.Label
    Friend WithEvents lblTotalQuantity As System.Windows.Forms.Label
    Friend WithEvents lblQtyPerBoxShipped As System.Windows.Forms.Label
    Friend WithEvents lblBoxQtyShipped As System.Windows.Forms.Label
    Friend WithEvents lblUpdatedByValue As System.Windows.Forms.Label
    Friend WithEvents lblUpdatedBy As System.Windows.Forms.Label
    Friend WithEvents lblBoxQtyNotReceived As System.Windows.Forms.Label
    Friend WithEvents lblBoxQtyReceived As System.Windows.Forms.Label
    Friend WithEvents lblVerifiedByValue As System.Windows.Forms.Label
    Friend WithEvents lblVerifiedBy As System.Windows.Forms.Label
    Friend WithEvents lblClinicValue As System.Windows.Forms.Label
    Friend WithEvents lblBoxQtyShippedValue As System.Windows.Forms.Label
    Friend WithEvents lblQtyPerBoxShippedValue As System.Windows.Forms.Label
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsStockShipment As System.Windows.Forms.BindingSource
    Friend WithEvents txtBoxQuantityRecd As System.Windows.Forms.TextBox
    Friend WithEvents txtBoxQuantityNotRecd As System.Windows.Forms.TextBox
    Friend WithEvents bsStockReceipt As System.Windows.Forms.BindingSource
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
End Class
