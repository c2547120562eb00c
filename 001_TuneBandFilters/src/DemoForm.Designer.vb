<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DemoForm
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

    Private WithEvents LowerAuditionActiveLbl As System.Windows.Forms.Label
    Private WithEvents UpperAuditionActiveLbl As System.Windows.Forms.Label
    Private WithEvents InfoBX As System.Windows.Forms.GroupBox
    Private WithEvents AuditionActivatedFunctionsBx As System.Windows.Forms.GroupBox
    Private WithEvents AuditionSelectLbl As System.Windows.Forms.Label
    Private WithEvents AuditionStateLbl As System.Windows.Forms.Label
    Private WithEvents AuditionGB As System.Windows.Forms.GroupBox
    Private WithEvents DgvAuditionStateList As System.Windows.Forms.DataGridView
    Private WithEvents DgvAuditionSelector As System.Windows.Forms.ComboBox
    Private WithEvents CmdAuditionActivate As System.Windows.Forms.Button
    Private WithEvents CustDemoStateBX As System.Windows.Forms.GroupBox
    Private WithEvents OutputStatesBx As System.Windows.Forms.GroupBox
    Private WithEvents CustomerDemoControlsBx As System.Windows.Forms.TableLayoutPanel
    Private WithEvents IPAddressLbl As System.Windows.Forms.Label
    Private WithEvents IPPortLbl As System.Windows.Forms.Label
    Private WithEvents PortNumberLbl As System.Windows.Forms.Label
    Private WithEvents ConnectStatusLbl As System.Windows.Forms.Label
    Private WithEvents PowerMessageBtn As System.Windows.Forms.Button
    Private WithEvents ConnectionDetailsTable As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ConnectionStatusLbl As System.Windows.Forms.Label
    Private WithEvents ConnectionStatusValueLbl As System.Windows.Forms.Label
    Private WithEvents ConnectionDetailsBx As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ConnectionOptionsPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Option1A As System.Windows.Forms.RadioButton
    Private WithEvents Option1B As System.Windows.Forms.RadioButton
    Private WithEvents Option2 As System.Windows.Forms.RadioButton
    Private WithEvents CustDemoGB As System.Windows.Forms.GroupBox
    Private WithEvents CustomerDemoSelectorBx As System.Windows.Forms.TableLayoutPanel
    Private WithEvents CustomerDetailsBx As System.Windows.Forms.TableLayoutPanel
    Private WithEvents RemoteCustomerLbl As System.Windows.Forms.Label
    Private WithEvents RemoteCustomerTB As System.Windows.Forms.TextBox
    Private WithEvents RemoteLbl As System.Windows.Forms.Label
    Private WithEvents Filter_VScrollbar As System.Windows.Forms.TrackBar
    Private WithEvents dsetFilterBindingSource As BindingSource
    Private WithEvents dsetFilter1 As TuneBandFilters.dsetFilter
    Private WithEvents RemoteVersionLbl As System.Windows.Forms.Label
    Private WithEvents LocalVersionLbl As System.Windows.Forms.Label
    Private WithEvents RemoteVersionTB As System.Windows.Forms.TextBox
    Private WithEvents LocalVersionTB As System.Windows.Forms.TextBox
    Private WithEvents ChangeGainGroupBx As System.Windows.Forms.GroupBox
    Private WithEvents OutputStateBindingSource As System.Windows.Forms.BindingSource
    Private WithEvents DgvOutputState As System.Windows.Forms.DataGridView
    Private WithEvents DgvOutputStateColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DgvOutputStateColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DgvOutputStateColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgvOutputStateColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlocksGB As System.Windows.Forms.GroupBox
    Private WithEvents GainValueLbl As System.Windows.Forms.Label
    Private WithEvents GainValueNud As System.Windows.Forms.NumericUpDown
    Private WithEvents GainUnitLbl As System.Windows.Forms.Label
    Private WithEvents CmdSetGain As System.Windows.Forms.Button
    Private WithEvents ValueToChangeGB As System.Windows.Forms.GroupBox
    Private WithEvents ValueToChangePanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents OptionGainRb As System.Windows.Forms.RadioButton
    Private WithEvents OptionTimeRb As System.Windows.Forms.RadioButton
    Private WithEvents ControlBlockColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ControlBlockColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents GainDBntrB As System.Windows.Forms.GroupBox
    Private WithEvents ActivateChangeB As System.Windows.Forms.GroupBox
    Private WithEvents ActivateChangePanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ActivateChangeSelector As System.Windows.Forms.ComboBox
    Private WithEvents ActivateChangeLowerNud As System.Windows.Forms.NumericUpDown
    Private WithEvents ActivateChangeUpperNud As System.Windows.Forms.NumericUpDown
    Private WithEvents ActivateChangeLbl1 As System.Windows.Forms.Label
    Private WithEvents ActivateChangeLbl2 As System.Windows.Forms.Label
    Private WithEvents ActivateChangeLbl3 As System.Windows.Forms.Label
    Private WithEvents ActivateChangeLbl4 As System.Windows.Forms.Label
    Private WithEvents ActivateChangeLbl5 As System.Windows.Forms.Label
    Private WithEvents ControlsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents CmdActivateSelection As System.Windows.Forms.Button
    Private WithEvents CtxtDV As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ToolStripSetRadio10dB As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSetRadio1dB As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripReset As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ColumnFilterState As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColumnFilterFrequencyHz As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColumnFilterFrequencyDivider As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColumnFilterPoleType As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColumnFilterNotchType As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private WithEvents ControlFilterActive As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ConnectTimer As System.Windows.Forms.Timer
    Private WithEvents ControlsOutputStateSelectorPanel As TableLayoutPanel
    Private WithEvents AuditionActivatedFunctionsDgv As DataGridViewTextBoxColumn
    Private WithEvents SelectDgv As DataGridViewTextBoxColumn
    Private WithEvents SetDBDgv As DataGridViewTextBoxColumn
    Private WithEvents gainDgv As DataGridViewTextBoxColumn
    Private WithEvents TimeDgv As DataGridViewTextBoxColumn
    Private WithEvents LogoBox As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LowerAuditionActiveLbl = New System.Windows.Forms.Label()
        Me.UpperAuditionActiveLbl = New System.Windows.Forms.Label()
        Me.InfoBX = New System.Windows.Forms.GroupBox()
        Me.AuditionActivatedFunctionsBx = New System.Windows.Forms.GroupBox()
        Me.AuditionSelectLbl = New System.Windows.Forms.Label()
        Me.AuditionStateLbl = New System.Windows.Forms.Label()
        Me.AuditionGB = New System.Windows.Forms.GroupBox()
        Me.DgvAuditionStateList = New System.Windows.Forms.DataGridView()
        Me.DgvAuditionSelector = New System.Windows.Forms.ComboBox()
        Me.CmdAuditionActivate = New System.Windows.Forms.Button()
        Me.CustDemoStateBX = New System.Windows.Forms.GroupBox()
        Me.OutputStatesBx = New System.Windows.Forms.GroupBox()
        Me.CustomerDemoControlsBx = New System.Windows.Forms.TableLayoutPanel()
        Me.IPAddressLbl = New System.Windows.Forms.Label()
        Me.IPPortLbl = New System.Windows.Forms.Label()
        Me.PortNumberLbl = New System.Windows.Forms.Label()
        Me.ConnectStatusLbl = New System.Windows.Forms.Label()
        Me.PowerMessageBtn = New System.Windows.Forms.Button()
        Me.ConnectionDetailsTable = New System.Windows.Forms.TableLayoutPanel()
        Me.ConnectionStatusLbl = New System.Windows.Forms.Label()
        Me.ConnectionStatusValueLbl = New System.Windows.Forms.Label()
        Me.ConnectionDetailsBx = New System.Windows.Forms.TableLayoutPanel()
        Me.ConnectionOptionsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Option1A = New System.Windows.Forms.RadioButton()
        Me.Option1B = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.CustDemoGB = New System.Windows.Forms.GroupBox()
        Me.CustomerDemoSelectorBx = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomerDetailsBx = New System.Windows.Forms.TableLayoutPanel()
        Me.RemoteCustomerLbl = New System.Windows.Forms.Label()
        Me.RemoteCustomerTB = New System.Windows.Forms.TextBox()
        Me.RemoteLbl = New System.Windows.Forms.Label()
        Me.Filter_VScrollbar = New System.Windows.Forms.TrackBar()
        Me.dsetFilterBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.dsetFilter1 = New TuneBandFilters.dsetFilter()
        Me.RemoteVersionLbl = New System.Windows.Forms.Label()
        Me.LocalVersionLbl = New System.Windows.Forms.Label()
        Me.RemoteVersionTB = New System.Windows.Forms.TextBox()
        Me.LocalVersionTB = New System.Windows.Forms.TextBox()
        Me.ChangeGainGroupBx = New System.Windows.Forms.GroupBox()
        Me.OutputStateBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DgvOutputState = New System.Windows.Forms.DataGridView()
        Me.DgvOutputStateColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DgvOutputStateColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DgvOutputStateColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvOutputStateColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlocksGB = New System.Windows.Forms.GroupBox()
        Me.GainValueLbl = New System.Windows.Forms.Label()
        Me.GainValueNud = New System.Windows.Forms.NumericUpDown()
        Me.GainUnitLbl = New System.Windows.Forms.Label()
        Me.CmdSetGain = New System.Windows.Forms.Button()
        Me.ValueToChangeGB = New System.Windows.Forms.GroupBox()
        Me.ValueToChangePanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OptionGainRb = New System.Windows.Forms.RadioButton()
        Me.OptionTimeRb = New System.Windows.Forms.RadioButton()
        Me.ControlBlockColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ControlBlockColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GainDBntrB = New System.Windows.Forms.GroupBox()
        Me.ActivateChangeB = New System.Windows.Forms.GroupBox()
        Me.ActivateChangePanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ActivateChangeSelector = New System.Windows.Forms.ComboBox()
        Me.ActivateChangeLowerNud = New System.Windows.Forms.NumericUpDown()
        Me.ActivateChangeUpperNud = New System.Windows.Forms.NumericUpDown()
        Me.ActivateChangeLbl1 = New System.Windows.Forms.Label()
        Me.ActivateChangeLbl2 = New System.Windows.Forms.Label()
        Me.ActivateChangeLbl3 = New System.Windows.Forms.Label()
        Me.ActivateChangeLbl4 = New System.Windows.Forms.Label()
        Me.ActivateChangeLbl5 = New System.Windows.Forms.Label()
        Me.ControlsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CmdActivateSelection = New System.Windows.Forms.Button()
        Me.CtxtDV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSetRadio10dB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSetRadio1dB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnFilterState = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnFilterFrequencyHz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnFilterFrequencyDivider = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnFilterPoleType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnFilterNotchType = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ControlFilterActive = New System.Windows.Forms.TableLayoutPanel()
        Me.ConnectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ControlsOutputStateSelectorPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.AuditionActivatedFunctionsDgv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SelectDgv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SetDBDgv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gainDgv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeDgv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogoBox = New System.Windows.Forms.PictureBox()
        Me.InfoBX.SuspendLayout()
        Me.AuditionActivatedFunctionsBx.SuspendLayout()
        Me.AuditionGB.SuspendLayout()
        Me.CustDemoStateBX.SuspendLayout()
        Me.OutputStatesBx.SuspendLayout()
        Me.CustomerDemoControlsBx.SuspendLayout()
        Me.ConnectionDetailsTable.SuspendLayout()
        Me.ConnectionDetailsBx.SuspendLayout()
        Me.ConnectionOptionsPanel.SuspendLayout()
        Me.CustDemoGB.SuspendLayout()
        Me.CustomerDemoSelectorBx.SuspendLayout()
        Me.CustomerDetailsBx.SuspendLayout()
        Me.ChangeGainGroupBx.SuspendLayout()
        Me.ControlBlocksGB.SuspendLayout()
        Me.ValueToChangeGB.SuspendLayout()
        Me.ValueToChangePanel.SuspendLayout()
        Me.GainDBntrB.SuspendLayout()
        Me.ActivateChangeB.SuspendLayout()
        Me.ActivateChangePanel.SuspendLayout()
        Me.ControlsLayoutPanel.SuspendLayout()
        Me.ControlFilterActive.SuspendLayout()
        Me.ControlsOutputStateSelectorPanel.SuspendLayout()
        Me.SuspendLayout()
        CType(Me.DgvOutputState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvAuditionStateList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Filter_VScrollbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsetFilterBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutputStateBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GainValueNud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivateChangeLowerNud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivateChangeUpperNud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsetFilter1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'LowerAuditionActiveLbl
        '
        Me.LowerAuditionActiveLbl.Text = "Lower Audition Active"
        Me.LowerAuditionActiveLbl.AutoSize = True
        Me.LowerAuditionActiveLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.LowerAuditionActiveLbl.Name = "LowerAuditionActiveLbl"
        '
        'UpperAuditionActiveLbl
        '
        Me.UpperAuditionActiveLbl.Text = "Upper Audition Active"
        Me.UpperAuditionActiveLbl.AutoSize = True
        Me.UpperAuditionActiveLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.UpperAuditionActiveLbl.Name = "UpperAuditionActiveLbl"
        '
        'InfoBX
        '
        Me.InfoBX.Controls.AddRange(New System.Windows.Forms.Control() {Me.ConnectionDetailsBx})
        Me.InfoBX.Size = New System.Drawing.Size(500, 170)
        Me.InfoBX.Text = "Info"
        Me.InfoBX.Name = "InfoBX"
        '
        'AuditionActivatedFunctionsBx
        '
        Me.AuditionActivatedFunctionsBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.UpperAuditionActiveLbl, Me.LowerAuditionActiveLbl})
        Me.AuditionActivatedFunctionsBx.Size = New System.Drawing.Size(480, 60)
        Me.AuditionActivatedFunctionsBx.Text = "Audition Activated Functions"
        Me.AuditionActivatedFunctionsBx.Dock = System.Windows.Forms.DockStyle.Top
        Me.AuditionActivatedFunctionsBx.Name = "AuditionActivatedFunctionsBx"
        '
        'AuditionSelectLbl
        '
        Me.AuditionSelectLbl.Text = "Audition Select"
        Me.AuditionSelectLbl.AutoSize = True
        Me.AuditionSelectLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.AuditionSelectLbl.Name = "AuditionSelectLbl"
        '
        'AuditionStateLbl
        '
        Me.AuditionStateLbl.Text = "Audition State"
        Me.AuditionStateLbl.AutoSize = True
        Me.AuditionStateLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.AuditionStateLbl.Name = "AuditionStateLbl"
        '
        'AuditionGB
        '
        Me.AuditionGB.Controls.AddRange(New System.Windows.Forms.Control() {Me.AuditionActivatedFunctionsBx, Me.DgvAuditionStateList, Me.AuditionStateLbl, Me.CmdAuditionActivate, Me.DgvAuditionSelector, Me.AuditionSelectLbl})
        Me.AuditionGB.Size = New System.Drawing.Size(500, 340)
        Me.AuditionGB.Text = "Audition"
        Me.AuditionGB.Name = "AuditionGB"
        '
        'DgvAuditionStateList
        '
        Me.DgvAuditionStateList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AuditionActivatedFunctionsDgv, Me.SelectDgv, Me.SetDBDgv, Me.gainDgv, Me.TimeDgv, Me.ControlBlockColumn1, Me.ControlBlockColumn2, Me.ControlBlockColumn3, Me.ControlBlockColumn4, Me.ControlBlockColumn5, Me.ControlBlockColumn6, Me.ControlBlockColumn7, Me.ControlBlockColumn8, Me.ControlBlockColumn9})
        Me.DgvAuditionStateList.Size = New System.Drawing.Size(400, 150)
        Me.DgvAuditionStateList.ContextMenuStrip = Me.CtxtDV
        Me.DgvAuditionStateList.Dock = System.Windows.Forms.DockStyle.Top
        Me.DgvAuditionStateList.Name = "DgvAuditionStateList"
        '
        'DgvAuditionSelector
        '
        Me.DgvAuditionSelector.Dock = System.Windows.Forms.DockStyle.Top
        Me.DgvAuditionSelector.Name = "DgvAuditionSelector"
        '
        'CmdAuditionActivate
        '
        Me.CmdAuditionActivate.Text = "Audition Activate"
        Me.CmdAuditionActivate.AutoSize = True
        Me.CmdAuditionActivate.Dock = System.Windows.Forms.DockStyle.Top
        Me.CmdAuditionActivate.Name = "CmdAuditionActivate"
        '
        'CustDemoStateBX
        '
        Me.CustDemoStateBX.Controls.AddRange(New System.Windows.Forms.Control() {Me.CustomerDemoControlsBx})
        Me.CustDemoStateBX.Size = New System.Drawing.Size(500, 250)
        Me.CustDemoStateBX.Text = "Cust Demo State"
        Me.CustDemoStateBX.Name = "CustDemoStateBX"
        '
        'OutputStatesBx
        '
        Me.OutputStatesBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.ControlsOutputStateSelectorPanel})
        Me.OutputStatesBx.Size = New System.Drawing.Size(480, 210)
        Me.OutputStatesBx.Text = "Output States"
        Me.OutputStatesBx.Name = "OutputStatesBx"
        '
        'CustomerDemoControlsBx
        '
        Me.CustomerDemoControlsBx.ColumnCount = 1
        Me.CustomerDemoControlsBx.AutoSize = True
        Me.CustomerDemoControlsBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.OutputStatesBx})
        Me.CustomerDemoControlsBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomerDemoControlsBx.Name = "CustomerDemoControlsBx"
        '
        'IPAddressLbl
        '
        Me.IPAddressLbl.Text = "IPAddress"
        Me.IPAddressLbl.AutoSize = True
        Me.IPAddressLbl.Name = "IPAddressLbl"
        '
        'IPPortLbl
        '
        Me.IPPortLbl.Text = "IPPort"
        Me.IPPortLbl.AutoSize = True
        Me.IPPortLbl.Name = "IPPortLbl"
        '
        'PortNumberLbl
        '
        Me.PortNumberLbl.Text = "Port Number"
        Me.PortNumberLbl.AutoSize = True
        Me.PortNumberLbl.Name = "PortNumberLbl"
        '
        'ConnectStatusLbl
        '
        Me.ConnectStatusLbl.Text = "Connect Status"
        Me.ConnectStatusLbl.AutoSize = True
        Me.ConnectStatusLbl.Name = "ConnectStatusLbl"
        '
        'PowerMessageBtn
        '
        Me.PowerMessageBtn.Text = "Power Message"
        Me.PowerMessageBtn.AutoSize = True
        Me.PowerMessageBtn.Name = "PowerMessageBtn"
        '
        'ConnectionDetailsTable
        '
        Me.ConnectionDetailsTable.ColumnCount = 2
        Me.ConnectionDetailsTable.AutoSize = True
        Me.ConnectionDetailsTable.Controls.AddRange(New System.Windows.Forms.Control() {Me.IPAddressLbl, Me.IPPortLbl, Me.PortNumberLbl, Me.ConnectStatusLbl, Me.ConnectionStatusLbl, Me.ConnectionStatusValueLbl, Me.PowerMessageBtn})
        Me.ConnectionDetailsTable.Name = "ConnectionDetailsTable"
        '
        'ConnectionStatusLbl
        '
        Me.ConnectionStatusLbl.Text = "Connection Status"
        Me.ConnectionStatusLbl.AutoSize = True
        Me.ConnectionStatusLbl.Name = "ConnectionStatusLbl"
        '
        'ConnectionStatusValueLbl
        '
        Me.ConnectionStatusValueLbl.Text = "Connection Status Value"
        Me.ConnectionStatusValueLbl.AutoSize = True
        Me.ConnectionStatusValueLbl.Name = "ConnectionStatusValueLbl"
        '
        'ConnectionDetailsBx
        '
        Me.ConnectionDetailsBx.ColumnCount = 1
        Me.ConnectionDetailsBx.AutoSize = True
        Me.ConnectionDetailsBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.ConnectionDetailsTable, Me.ConnectionOptionsPanel})
        Me.ConnectionDetailsBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConnectionDetailsBx.Name = "ConnectionDetailsBx"
        '
        'ConnectionOptionsPanel
        '
        Me.ConnectionOptionsPanel.ColumnCount = 2
        Me.ConnectionOptionsPanel.AutoSize = True
        Me.ConnectionOptionsPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.Option1A, Me.Option1B, Me.Option2})
        Me.ConnectionOptionsPanel.Name = "ConnectionOptionsPanel"
        '
        'Option1A
        '
        Me.Option1A.Text = "Option1 A"
        Me.Option1A.AutoSize = True
        Me.Option1A.Name = "Option1A"
        '
        'Option1B
        '
        Me.Option1B.Text = "Option1 B"
        Me.Option1B.AutoSize = True
        Me.Option1B.Name = "Option1B"
        '
        'Option2
        '
        Me.Option2.Text = "Option2"
        Me.Option2.AutoSize = True
        Me.Option2.Name = "Option2"
        '
        'CustDemoGB
        '
        Me.CustDemoGB.Controls.AddRange(New System.Windows.Forms.Control() {Me.CustomerDemoSelectorBx})
        Me.CustDemoGB.Size = New System.Drawing.Size(500, 170)
        Me.CustDemoGB.Text = "Cust Demo"
        Me.CustDemoGB.Name = "CustDemoGB"
        '
        'CustomerDemoSelectorBx
        '
        Me.CustomerDemoSelectorBx.ColumnCount = 1
        Me.CustomerDemoSelectorBx.AutoSize = True
        Me.CustomerDemoSelectorBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.CustomerDetailsBx})
        Me.CustomerDemoSelectorBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomerDemoSelectorBx.Name = "CustomerDemoSelectorBx"
        '
        'CustomerDetailsBx
        '
        Me.CustomerDetailsBx.ColumnCount = 2
        Me.CustomerDetailsBx.AutoSize = True
        Me.CustomerDetailsBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.RemoteLbl, Me.RemoteCustomerLbl, Me.RemoteCustomerTB, Me.RemoteVersionLbl, Me.RemoteVersionTB, Me.LocalVersionLbl, Me.LocalVersionTB})
        Me.CustomerDetailsBx.Name = "CustomerDetailsBx"
        '
        'RemoteCustomerLbl
        '
        Me.RemoteCustomerLbl.Text = "Remote Customer"
        Me.RemoteCustomerLbl.AutoSize = True
        Me.RemoteCustomerLbl.Name = "RemoteCustomerLbl"
        '
        'RemoteCustomerTB
        '
        Me.RemoteCustomerTB.Name = "RemoteCustomerTB"
        '
        'RemoteLbl
        '
        Me.RemoteLbl.Text = "Remote"
        Me.RemoteLbl.AutoSize = True
        Me.RemoteLbl.Name = "RemoteLbl"
        '
        'Filter_VScrollbar
        '
        Me.Filter_VScrollbar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Filter_VScrollbar.Name = "Filter_VScrollbar"
        '
        'dsetFilterBindingSource
        '
        '
        'dsetFilter1
        '
        Me.dsetFilter1.DataSetName = "dsetFilter"
        Me.dsetFilter1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'RemoteVersionLbl
        '
        Me.RemoteVersionLbl.Text = "Remote Version"
        Me.RemoteVersionLbl.AutoSize = True
        Me.RemoteVersionLbl.Name = "RemoteVersionLbl"
        '
        'LocalVersionLbl
        '
        Me.LocalVersionLbl.Text = "Local Version"
        Me.LocalVersionLbl.AutoSize = True
        Me.LocalVersionLbl.Name = "LocalVersionLbl"
        '
        'RemoteVersionTB
        '
        Me.RemoteVersionTB.Name = "RemoteVersionTB"
        '
        'LocalVersionTB
        '
        Me.LocalVersionTB.Name = "LocalVersionTB"
        '
        'ChangeGainGroupBx
        '
        Me.ChangeGainGroupBx.Controls.AddRange(New System.Windows.Forms.Control() {Me.GainDBntrB})
        Me.ChangeGainGroupBx.Size = New System.Drawing.Size(500, 170)
        Me.ChangeGainGroupBx.Text = "Change Gain Group"
        Me.ChangeGainGroupBx.Name = "ChangeGainGroupBx"
        '
        'OutputStateBindingSource
        '
        '
        'DgvOutputState
        '
        Me.DgvOutputState.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DgvOutputStateColumn1, Me.DgvOutputStateColumn2, Me.DgvOutputStateColumn3, Me.dgvOutputStateColumn4, Me.ColumnFilterState, Me.ColumnFilterFrequencyHz, Me.ColumnFilterFrequencyDivider, Me.ColumnFilterPoleType, Me.ColumnFilterNotchType})
        Me.DgvOutputState.Size = New System.Drawing.Size(400, 150)
        Me.DgvOutputState.Name = "DgvOutputState"
        '
        'DgvOutputStateColumn1
        '
        Me.DgvOutputStateColumn1.HeaderText = "Output State Column1"
        Me.DgvOutputStateColumn1.Name = "DgvOutputStateColumn1"
        '
        'DgvOutputStateColumn2
        '
        Me.DgvOutputStateColumn2.HeaderText = "Output State Column2"
        Me.DgvOutputStateColumn2.Name = "DgvOutputStateColumn2"
        '
        'DgvOutputStateColumn3
        '
        Me.DgvOutputStateColumn3.HeaderText = "Output State Column3"
        Me.DgvOutputStateColumn3.Name = "DgvOutputStateColumn3"
        '
        'dgvOutputStateColumn4
        '
        Me.dgvOutputStateColumn4.HeaderText = "dgv Output State Column4"
        Me.dgvOutputStateColumn4.Name = "dgvOutputStateColumn4"
        '
        'ControlBlocksGB
        '
        Me.ControlBlocksGB.Controls.AddRange(New System.Windows.Forms.Control() {Me.ControlFilterActive})
        Me.ControlBlocksGB.Size = New System.Drawing.Size(500, 340)
        Me.ControlBlocksGB.Text = "Control Blocks"
        Me.ControlBlocksGB.Name = "ControlBlocksGB"
        '
        'GainValueLbl
        '
        Me.GainValueLbl.Text = "Gain Value"
        Me.GainValueLbl.AutoSize = True
        Me.GainValueLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.GainValueLbl.Name = "GainValueLbl"
        '
        'GainValueNud
        '
        Me.GainValueNud.Dock = System.Windows.Forms.DockStyle.Top
        Me.GainValueNud.Name = "GainValueNud"
        '
        'GainUnitLbl
        '
        Me.GainUnitLbl.Text = "Gain Unit"
        Me.GainUnitLbl.AutoSize = True
        Me.GainUnitLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.GainUnitLbl.Name = "GainUnitLbl"
        '
        'CmdSetGain
        '
        Me.CmdSetGain.Text = "Set Gain"
        Me.CmdSetGain.AutoSize = True
        Me.CmdSetGain.Dock = System.Windows.Forms.DockStyle.Top
        Me.CmdSetGain.Name = "CmdSetGain"
        '
        'ValueToChangeGB
        '
        Me.ValueToChangeGB.Controls.AddRange(New System.Windows.Forms.Control() {Me.ValueToChangePanel})
        Me.ValueToChangeGB.Size = New System.Drawing.Size(480, 80)
        Me.ValueToChangeGB.Text = "Value To Change"
        Me.ValueToChangeGB.Name = "ValueToChangeGB"
        '
        'ValueToChangePanel
        '
        Me.ValueToChangePanel.ColumnCount = 1
        Me.ValueToChangePanel.AutoSize = True
        Me.ValueToChangePanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptionGainRb, Me.OptionTimeRb})
        Me.ValueToChangePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ValueToChangePanel.Name = "ValueToChangePanel"
        '
        'OptionGainRb
        '
        Me.OptionGainRb.Text = "Option Gain"
        Me.OptionGainRb.AutoSize = True
        Me.OptionGainRb.Name = "OptionGainRb"
        '
        'OptionTimeRb
        '
        Me.OptionTimeRb.Text = "Option Time"
        Me.OptionTimeRb.AutoSize = True
        Me.OptionTimeRb.Name = "OptionTimeRb"
        '
        'ControlBlockColumn1
        '
        Me.ControlBlockColumn1.HeaderText = "Control Block Column1"
        Me.ControlBlockColumn1.Name = "ControlBlockColumn1"
        '
        'ControlBlockColumn2
        '
        Me.ControlBlockColumn2.HeaderText = "Control Block Column2"
        Me.ControlBlockColumn2.Name = "ControlBlockColumn2"
        '
        'ControlBlockColumn3
        '
        Me.ControlBlockColumn3.HeaderText = "Control Block Column3"
        Me.ControlBlockColumn3.Name = "ControlBlockColumn3"
        '
        'ControlBlockColumn4
        '
        Me.ControlBlockColumn4.HeaderText = "Control Block Column4"
        Me.ControlBlockColumn4.Name = "ControlBlockColumn4"
        '
        'ControlBlockColumn5
        '
        Me.ControlBlockColumn5.HeaderText = "Control Block Column5"
        Me.ControlBlockColumn5.Name = "ControlBlockColumn5"
        '
        'ControlBlockColumn6
        '
        Me.ControlBlockColumn6.HeaderText = "Control Block Column6"
        Me.ControlBlockColumn6.Name = "ControlBlockColumn6"
        '
        'ControlBlockColumn7
        '
        Me.ControlBlockColumn7.HeaderText = "Control Block Column7"
        Me.ControlBlockColumn7.Name = "ControlBlockColumn7"
        '
        'ControlBlockColumn8
        '
        Me.ControlBlockColumn8.HeaderText = "Control Block Column8"
        Me.ControlBlockColumn8.Name = "ControlBlockColumn8"
        '
        'ControlBlockColumn9
        '
        Me.ControlBlockColumn9.HeaderText = "Control Block Column9"
        Me.ControlBlockColumn9.Name = "ControlBlockColumn9"
        '
        'GainDBntrB
        '
        Me.GainDBntrB.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmdSetGain, Me.GainUnitLbl, Me.GainValueNud, Me.GainValueLbl})
        Me.GainDBntrB.Size = New System.Drawing.Size(480, 140)
        Me.GainDBntrB.Text = "Gain DBntr B"
        Me.GainDBntrB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GainDBntrB.Name = "GainDBntrB"
        '
        'ActivateChangeB
        '
        Me.ActivateChangeB.Controls.AddRange(New System.Windows.Forms.Control() {Me.ActivateChangePanel})
        Me.ActivateChangeB.Size = New System.Drawing.Size(480, 220)
        Me.ActivateChangeB.Text = "Activate Change B"
        Me.ActivateChangeB.Name = "ActivateChangeB"
        '
        'ActivateChangePanel
        '
        Me.ActivateChangePanel.ColumnCount = 2
        Me.ActivateChangePanel.AutoSize = True
        Me.ActivateChangePanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.ActivateChangeLbl1, Me.ActivateChangeSelector, Me.ActivateChangeLbl2, Me.ActivateChangeLowerNud, Me.ActivateChangeLbl3, Me.ActivateChangeUpperNud, Me.ActivateChangeLbl4, Me.ActivateChangeLbl5, Me.CmdActivateSelection})
        Me.ActivateChangePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivateChangePanel.Name = "ActivateChangePanel"
        '
        'ActivateChangeSelector
        '
        Me.ActivateChangeSelector.Name = "ActivateChangeSelector"
        '
        'ActivateChangeLowerNud
        '
        Me.ActivateChangeLowerNud.Name = "ActivateChangeLowerNud"
        '
        'ActivateChangeUpperNud
        '
        Me.ActivateChangeUpperNud.Name = "ActivateChangeUpperNud"
        '
        'ActivateChangeLbl1
        '
        Me.ActivateChangeLbl1.Text = "Activate Change Lbl1"
        Me.ActivateChangeLbl1.AutoSize = True
        Me.ActivateChangeLbl1.Name = "ActivateChangeLbl1"
        '
        'ActivateChangeLbl2
        '
        Me.ActivateChangeLbl2.Text = "Activate Change Lbl2"
        Me.ActivateChangeLbl2.AutoSize = True
        Me.ActivateChangeLbl2.Name = "ActivateChangeLbl2"
        '
        'ActivateChangeLbl3
        '
        Me.ActivateChangeLbl3.Text = "Activate Change Lbl3"
        Me.ActivateChangeLbl3.AutoSize = True
        Me.ActivateChangeLbl3.Name = "ActivateChangeLbl3"
        '
        'ActivateChangeLbl4
        '
        Me.ActivateChangeLbl4.Text = "Activate Change Lbl4"
        Me.ActivateChangeLbl4.AutoSize = True
        Me.ActivateChangeLbl4.Name = "ActivateChangeLbl4"
        '
        'ActivateChangeLbl5
        '
        Me.ActivateChangeLbl5.Text = "Activate Change Lbl5"
        Me.ActivateChangeLbl5.AutoSize = True
        Me.ActivateChangeLbl5.Name = "ActivateChangeLbl5"
        '
        'ControlsLayoutPanel
        '
        Me.ControlsLayoutPanel.ColumnCount = 2
        Me.ControlsLayoutPanel.AutoSize = True
        Me.ControlsLayoutPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.InfoBX, Me.CustDemoGB, Me.CustDemoStateBX, Me.AuditionGB, Me.ControlBlocksGB, Me.ChangeGainGroupBx, Me.Filter_VScrollbar})
        Me.ControlsLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsLayoutPanel.AutoScroll = True
        Me.ControlsLayoutPanel.Name = "ControlsLayoutPanel"
        '
        'CmdActivateSelection
        '
        Me.CmdActivateSelection.Text = "Activate Selection"
        Me.CmdActivateSelection.AutoSize = True
        Me.CmdActivateSelection.Name = "CmdActivateSelection"
        '
        'CtxtDV
        '
        Me.CtxtDV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSetRadio10dB, Me.ToolStripSetRadio1dB, Me.ToolStripReset})
        Me.CtxtDV.Name = "CtxtDV"
        '
        'ToolStripSetRadio10dB
        '
        Me.ToolStripSetRadio10dB.Text = "Set 10 dB"
        Me.ToolStripSetRadio10dB.Name = "ToolStripSetRadio10dB"
        '
        'ToolStripSetRadio1dB
        '
        Me.ToolStripSetRadio1dB.Text = "Set 1 dB"
        Me.ToolStripSetRadio1dB.Name = "ToolStripSetRadio1dB"
        '
        'ToolStripReset
        '
        Me.ToolStripReset.Text = "Reset"
        Me.ToolStripReset.Name = "ToolStripReset"
        '
        'ColumnFilterState
        '
        Me.ColumnFilterState.HeaderText = "Filter State"
        Me.ColumnFilterState.Name = "ColumnFilterState"
        '
        'ColumnFilterFrequencyHz
        '
        Me.ColumnFilterFrequencyHz.HeaderText = "Filter Frequency Hz"
        Me.ColumnFilterFrequencyHz.Name = "ColumnFilterFrequencyHz"
        '
        'ColumnFilterFrequencyDivider
        '
        Me.ColumnFilterFrequencyDivider.HeaderText = "Filter Frequency Divider"
        Me.ColumnFilterFrequencyDivider.Name = "ColumnFilterFrequencyDivider"
        '
        'ColumnFilterPoleType
        '
        Me.ColumnFilterPoleType.HeaderText = "Filter Pole Type"
        Me.ColumnFilterPoleType.Name = "ColumnFilterPoleType"
        '
        'ColumnFilterNotchType
        '
        Me.ColumnFilterNotchType.HeaderText = "Filter Notch Type"
        Me.ColumnFilterNotchType.Name = "ColumnFilterNotchType"
        '
        'ControlFilterActive
        '
        Me.ControlFilterActive.ColumnCount = 1
        Me.ControlFilterActive.AutoSize = True
        Me.ControlFilterActive.Controls.AddRange(New System.Windows.Forms.Control() {Me.ValueToChangeGB, Me.ActivateChangeB})
        Me.ControlFilterActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlFilterActive.Name = "ControlFilterActive"
        '
        'ConnectTimer
        '
        Me.ConnectTimer.Interval = 1000
        '
        'ControlsOutputStateSelectorPanel
        '
        Me.ControlsOutputStateSelectorPanel.ColumnCount = 1
        Me.ControlsOutputStateSelectorPanel.AutoSize = True
        Me.ControlsOutputStateSelectorPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.DgvOutputState})
        Me.ControlsOutputStateSelectorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsOutputStateSelectorPanel.Name = "ControlsOutputStateSelectorPanel"
        '
        'AuditionActivatedFunctionsDgv
        '
        Me.AuditionActivatedFunctionsDgv.HeaderText = "Audition Activated Functions"
        Me.AuditionActivatedFunctionsDgv.Name = "AuditionActivatedFunctionsDgv"
        '
        'SelectDgv
        '
        Me.SelectDgv.HeaderText = "Select"
        Me.SelectDgv.Name = "SelectDgv"
        '
        'SetDBDgv
        '
        Me.SetDBDgv.HeaderText = "Set DB"
        Me.SetDBDgv.Name = "SetDBDgv"
        '
        'gainDgv
        '
        Me.gainDgv.HeaderText = "gain"
        Me.gainDgv.Name = "gainDgv"
        '
        'TimeDgv
        '
        Me.TimeDgv.HeaderText = "Time"
        Me.TimeDgv.Name = "TimeDgv"
        '
        'LogoBox
        '
        Me.LogoBox.Size = New System.Drawing.Size(100, 50)
        Me.LogoBox.Name = "LogoBox"
        '
        'DemoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 720)
        Me.Controls.Add(Me.ControlsLayoutPanel)
        Me.Controls.Add(Me.LogoBox)
        Me.Name = "DemoForm"
        Me.Text = "Tune Band Filters"
        CType(Me.DgvOutputState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvAuditionStateList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Filter_VScrollbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsetFilterBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutputStateBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GainValueNud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivateChangeLowerNud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivateChangeUpperNud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsetFilter1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ControlsOutputStateSelectorPanel.ResumeLayout(False)
        Me.ControlsOutputStateSelectorPanel.PerformLayout()
        Me.ControlFilterActive.ResumeLayout(False)
        Me.ControlFilterActive.PerformLayout()
        Me.ControlsLayoutPanel.ResumeLayout(False)
        Me.ControlsLayoutPanel.PerformLayout()
        Me.ActivateChangePanel.ResumeLayout(False)
        Me.ActivateChangePanel.PerformLayout()
        Me.ActivateChangeB.ResumeLayout(False)
        Me.ActivateChangeB.PerformLayout()
        Me.GainDBntrB.ResumeLayout(False)
        Me.GainDBntrB.PerformLayout()
        Me.ValueToChangePanel.ResumeLayout(False)
        Me.ValueToChangePanel.PerformLayout()
        Me.ValueToChangeGB.ResumeLayout(False)
        Me.ValueToChangeGB.PerformLayout()
        Me.ControlBlocksGB.ResumeLayout(False)
        Me.ControlBlocksGB.PerformLayout()
        Me.ChangeGainGroupBx.ResumeLayout(False)
        Me.ChangeGainGroupBx.PerformLayout()
        Me.CustomerDetailsBx.ResumeLayout(False)
        Me.CustomerDetailsBx.PerformLayout()
        Me.CustomerDemoSelectorBx.ResumeLayout(False)
        Me.CustomerDemoSelectorBx.PerformLayout()
        Me.CustDemoGB.ResumeLayout(False)
        Me.CustDemoGB.PerformLayout()
        Me.ConnectionOptionsPanel.ResumeLayout(False)
        Me.ConnectionOptionsPanel.PerformLayout()
        Me.ConnectionDetailsBx.ResumeLayout(False)
        Me.ConnectionDetailsBx.PerformLayout()
        Me.ConnectionDetailsTable.ResumeLayout(False)
        Me.ConnectionDetailsTable.PerformLayout()
        Me.CustomerDemoControlsBx.ResumeLayout(False)
        Me.CustomerDemoControlsBx.PerformLayout()
        Me.OutputStatesBx.ResumeLayout(False)
        Me.OutputStatesBx.PerformLayout()
        Me.CustDemoStateBX.ResumeLayout(False)
        Me.CustDemoStateBX.PerformLayout()
        Me.AuditionGB.ResumeLayout(False)
        Me.AuditionGB.PerformLayout()
        Me.AuditionActivatedFunctionsBx.ResumeLayout(False)
        Me.AuditionActivatedFunctionsBx.PerformLayout()
        Me.InfoBX.ResumeLayout(False)
        Me.InfoBX.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
