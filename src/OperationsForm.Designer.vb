Partial Class OperationsForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents chbFilter As System.Windows.Forms.CheckBox
    Friend WithEvents lbSearch As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents dgView As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chbGroups As System.Windows.Forms.CheckBox
    Friend WithEvents trvGroups As System.Windows.Forms.TreeView
    Friend WithEvents lblShortcuts As System.Windows.Forms.Label
    Friend WithEvents lbSearchText As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cbSort As System.Windows.Forms.ComboBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents TelbebexToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProviderOperations As System.Windows.Forms.HelpProvider

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OperationsForm))
        Me.chbFilter = New System.Windows.Forms.CheckBox
        Me.lbSearch = New System.Windows.Forms.Label
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.dgView = New System.Windows.Forms.DataGrid
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chbGroups = New System.Windows.Forms.CheckBox
        Me.trvGroups = New System.Windows.Forms.TreeView
        Me.lblShortcuts = New System.Windows.Forms.Label
        Me.lbSearchText = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.cbSort = New System.Windows.Forms.ComboBox
        Me.lblSort = New System.Windows.Forms.Label
        Me.TelbebexToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProviderOperations = New System.Windows.Forms.HelpProvider
        CType(Me.dgView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chbFilter
        '
        Me.chbFilter.AccessibleDescription = resources.GetString("chbFilter.AccessibleDescription")
        Me.chbFilter.AccessibleName = resources.GetString("chbFilter.AccessibleName")
        Me.chbFilter.Anchor = CType(resources.GetObject("chbFilter.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.chbFilter.Appearance = CType(resources.GetObject("chbFilter.Appearance"), System.Windows.Forms.Appearance)
        Me.chbFilter.BackgroundImage = CType(resources.GetObject("chbFilter.BackgroundImage"), System.Drawing.Image)
        Me.chbFilter.CheckAlign = CType(resources.GetObject("chbFilter.CheckAlign"), System.Drawing.ContentAlignment)
        Me.chbFilter.Dock = CType(resources.GetObject("chbFilter.Dock"), System.Windows.Forms.DockStyle)
        Me.chbFilter.Enabled = CType(resources.GetObject("chbFilter.Enabled"), Boolean)
        Me.chbFilter.FlatStyle = CType(resources.GetObject("chbFilter.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.chbFilter.Font = CType(resources.GetObject("chbFilter.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.chbFilter, resources.GetString("chbFilter.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.chbFilter, CType(resources.GetObject("chbFilter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.chbFilter, resources.GetString("chbFilter.HelpString"))
        Me.chbFilter.Image = CType(resources.GetObject("chbFilter.Image"), System.Drawing.Image)
        Me.chbFilter.ImageAlign = CType(resources.GetObject("chbFilter.ImageAlign"), System.Drawing.ContentAlignment)
        Me.chbFilter.ImageIndex = CType(resources.GetObject("chbFilter.ImageIndex"), Integer)
        Me.chbFilter.ImeMode = CType(resources.GetObject("chbFilter.ImeMode"), System.Windows.Forms.ImeMode)
        Me.chbFilter.Location = CType(resources.GetObject("chbFilter.Location"), System.Drawing.Point)
        Me.chbFilter.Name = "chbFilter"
        Me.chbFilter.RightToLeft = CType(resources.GetObject("chbFilter.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.chbFilter, CType(resources.GetObject("chbFilter.ShowHelp"), Boolean))
        Me.chbFilter.Size = CType(resources.GetObject("chbFilter.Size"), System.Drawing.Size)
        Me.chbFilter.TabIndex = CType(resources.GetObject("chbFilter.TabIndex"), Integer)
        Me.chbFilter.Text = resources.GetString("chbFilter.Text")
        Me.chbFilter.TextAlign = CType(resources.GetObject("chbFilter.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.chbFilter, resources.GetString("chbFilter.ToolTip"))
        Me.chbFilter.Visible = CType(resources.GetObject("chbFilter.Visible"), Boolean)
        '
        'lbSearch
        '
        Me.lbSearch.AccessibleDescription = resources.GetString("lbSearch.AccessibleDescription")
        Me.lbSearch.AccessibleName = resources.GetString("lbSearch.AccessibleName")
        Me.lbSearch.Anchor = CType(resources.GetObject("lbSearch.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbSearch.AutoSize = CType(resources.GetObject("lbSearch.AutoSize"), Boolean)
        Me.lbSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbSearch.Dock = CType(resources.GetObject("lbSearch.Dock"), System.Windows.Forms.DockStyle)
        Me.lbSearch.Enabled = CType(resources.GetObject("lbSearch.Enabled"), Boolean)
        Me.lbSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbSearch.Font = CType(resources.GetObject("lbSearch.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.lbSearch, resources.GetString("lbSearch.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.lbSearch, CType(resources.GetObject("lbSearch.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.lbSearch, resources.GetString("lbSearch.HelpString"))
        Me.lbSearch.Image = CType(resources.GetObject("lbSearch.Image"), System.Drawing.Image)
        Me.lbSearch.ImageAlign = CType(resources.GetObject("lbSearch.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbSearch.ImageIndex = CType(resources.GetObject("lbSearch.ImageIndex"), Integer)
        Me.lbSearch.ImeMode = CType(resources.GetObject("lbSearch.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbSearch.Location = CType(resources.GetObject("lbSearch.Location"), System.Drawing.Point)
        Me.lbSearch.Name = "lbSearch"
        Me.lbSearch.RightToLeft = CType(resources.GetObject("lbSearch.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.lbSearch, CType(resources.GetObject("lbSearch.ShowHelp"), Boolean))
        Me.lbSearch.Size = CType(resources.GetObject("lbSearch.Size"), System.Drawing.Size)
        Me.lbSearch.TabIndex = CType(resources.GetObject("lbSearch.TabIndex"), Integer)
        Me.lbSearch.Text = resources.GetString("lbSearch.Text")
        Me.lbSearch.TextAlign = CType(resources.GetObject("lbSearch.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.lbSearch, resources.GetString("lbSearch.ToolTip"))
        Me.lbSearch.Visible = CType(resources.GetObject("lbSearch.Visible"), Boolean)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.dgView
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn4, Me.DataGridTextBoxColumn5, Me.DataGridTextBoxColumn6})
        Me.DataGridTableStyle1.HeaderFont = CType(resources.GetObject("DataGridTableStyle1.HeaderFont"), System.Drawing.Font)
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "Operations"
        Me.DataGridTableStyle1.PreferredColumnWidth = CType(resources.GetObject("DataGridTableStyle1.PreferredColumnWidth"), Integer)
        Me.DataGridTableStyle1.PreferredRowHeight = CType(resources.GetObject("DataGridTableStyle1.PreferredRowHeight"), Integer)
        Me.DataGridTableStyle1.RowHeaderWidth = CType(resources.GetObject("DataGridTableStyle1.RowHeaderWidth"), Integer)
        '
        'dgView
        '
        Me.dgView.AccessibleDescription = resources.GetString("dgView.AccessibleDescription")
        Me.dgView.AccessibleName = resources.GetString("dgView.AccessibleName")
        Me.dgView.Anchor = CType(resources.GetObject("dgView.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.dgView.BackgroundImage = CType(resources.GetObject("dgView.BackgroundImage"), System.Drawing.Image)
        Me.dgView.CaptionFont = CType(resources.GetObject("dgView.CaptionFont"), System.Drawing.Font)
        Me.dgView.CaptionText = resources.GetString("dgView.CaptionText")
        Me.dgView.CaptionVisible = False
        Me.dgView.DataMember = ""
        Me.dgView.Dock = CType(resources.GetObject("dgView.Dock"), System.Windows.Forms.DockStyle)
        Me.dgView.Enabled = CType(resources.GetObject("dgView.Enabled"), Boolean)
        Me.dgView.Font = CType(resources.GetObject("dgView.Font"), System.Drawing.Font)
        Me.dgView.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProviderOperations.SetHelpKeyword(Me.dgView, resources.GetString("dgView.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.dgView, CType(resources.GetObject("dgView.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.dgView, resources.GetString("dgView.HelpString"))
        Me.dgView.ImeMode = CType(resources.GetObject("dgView.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dgView.Location = CType(resources.GetObject("dgView.Location"), System.Drawing.Point)
        Me.dgView.Name = "dgView"
        Me.dgView.ReadOnly = True
        Me.dgView.RightToLeft = CType(resources.GetObject("dgView.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.dgView.RowHeaderWidth = 15
        Me.dgView.SelectionBackColor = System.Drawing.Color.DarkBlue
        Me.dgView.SelectionForeColor = System.Drawing.Color.White
        Me.HelpProviderOperations.SetShowHelp(Me.dgView, CType(resources.GetObject("dgView.ShowHelp"), Boolean))
        Me.dgView.Size = CType(resources.GetObject("dgView.Size"), System.Drawing.Size)
        Me.dgView.TabIndex = CType(resources.GetObject("dgView.TabIndex"), Integer)
        Me.dgView.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        Me.TelbebexToolTip.SetToolTip(Me.dgView, resources.GetString("dgView.ToolTip"))
        Me.dgView.Visible = CType(resources.GetObject("dgView.Visible"), Boolean)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Alignment = CType(resources.GetObject("DataGridTextBoxColumn1.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = resources.GetString("DataGridTextBoxColumn1.HeaderText")
        Me.DataGridTextBoxColumn1.MappingName = resources.GetString("DataGridTextBoxColumn1.MappingName")
        Me.DataGridTextBoxColumn1.NullText = resources.GetString("DataGridTextBoxColumn1.NullText")
        Me.DataGridTextBoxColumn1.Width = CType(resources.GetObject("DataGridTextBoxColumn1.Width"), Integer)
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Alignment = CType(resources.GetObject("DataGridTextBoxColumn2.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = resources.GetString("DataGridTextBoxColumn2.HeaderText")
        Me.DataGridTextBoxColumn2.MappingName = resources.GetString("DataGridTextBoxColumn2.MappingName")
        Me.DataGridTextBoxColumn2.NullText = resources.GetString("DataGridTextBoxColumn2.NullText")
        Me.DataGridTextBoxColumn2.Width = CType(resources.GetObject("DataGridTextBoxColumn2.Width"), Integer)
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Alignment = CType(resources.GetObject("DataGridTextBoxColumn3.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = resources.GetString("DataGridTextBoxColumn3.HeaderText")
        Me.DataGridTextBoxColumn3.MappingName = resources.GetString("DataGridTextBoxColumn3.MappingName")
        Me.DataGridTextBoxColumn3.NullText = resources.GetString("DataGridTextBoxColumn3.NullText")
        Me.DataGridTextBoxColumn3.Width = CType(resources.GetObject("DataGridTextBoxColumn3.Width"), Integer)
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Alignment = CType(resources.GetObject("DataGridTextBoxColumn4.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        Me.DataGridTextBoxColumn4.HeaderText = resources.GetString("DataGridTextBoxColumn4.HeaderText")
        Me.DataGridTextBoxColumn4.MappingName = resources.GetString("DataGridTextBoxColumn4.MappingName")
        Me.DataGridTextBoxColumn4.NullText = resources.GetString("DataGridTextBoxColumn4.NullText")
        Me.DataGridTextBoxColumn4.Width = CType(resources.GetObject("DataGridTextBoxColumn4.Width"), Integer)
        '
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.Alignment = CType(resources.GetObject("DataGridTextBoxColumn5.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn5.Format = ""
        Me.DataGridTextBoxColumn5.FormatInfo = Nothing
        Me.DataGridTextBoxColumn5.HeaderText = resources.GetString("DataGridTextBoxColumn5.HeaderText")
        Me.DataGridTextBoxColumn5.MappingName = resources.GetString("DataGridTextBoxColumn5.MappingName")
        Me.DataGridTextBoxColumn5.NullText = resources.GetString("DataGridTextBoxColumn5.NullText")
        Me.DataGridTextBoxColumn5.Width = CType(resources.GetObject("DataGridTextBoxColumn5.Width"), Integer)
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.Alignment = CType(resources.GetObject("DataGridTextBoxColumn6.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.DataGridTextBoxColumn6.Format = ""
        Me.DataGridTextBoxColumn6.FormatInfo = Nothing
        Me.DataGridTextBoxColumn6.HeaderText = resources.GetString("DataGridTextBoxColumn6.HeaderText")
        Me.DataGridTextBoxColumn6.MappingName = resources.GetString("DataGridTextBoxColumn6.MappingName")
        Me.DataGridTextBoxColumn6.NullText = resources.GetString("DataGridTextBoxColumn6.NullText")
        Me.DataGridTextBoxColumn6.Width = CType(resources.GetObject("DataGridTextBoxColumn6.Width"), Integer)
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleDescription = resources.GetString("btnPrint.AccessibleDescription")
        Me.btnPrint.AccessibleName = resources.GetString("btnPrint.AccessibleName")
        Me.btnPrint.Anchor = CType(resources.GetObject("btnPrint.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImage = CType(resources.GetObject("btnPrint.BackgroundImage"), System.Drawing.Image)
        Me.btnPrint.Dock = CType(resources.GetObject("btnPrint.Dock"), System.Windows.Forms.DockStyle)
        Me.btnPrint.Enabled = CType(resources.GetObject("btnPrint.Enabled"), Boolean)
        Me.btnPrint.FlatStyle = CType(resources.GetObject("btnPrint.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnPrint.Font = CType(resources.GetObject("btnPrint.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnPrint, resources.GetString("btnPrint.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnPrint, CType(resources.GetObject("btnPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnPrint, resources.GetString("btnPrint.HelpString"))
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageAlign = CType(resources.GetObject("btnPrint.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnPrint.ImageIndex = CType(resources.GetObject("btnPrint.ImageIndex"), Integer)
        Me.btnPrint.ImeMode = CType(resources.GetObject("btnPrint.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnPrint.Location = CType(resources.GetObject("btnPrint.Location"), System.Drawing.Point)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeft = CType(resources.GetObject("btnPrint.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnPrint, CType(resources.GetObject("btnPrint.ShowHelp"), Boolean))
        Me.btnPrint.Size = CType(resources.GetObject("btnPrint.Size"), System.Drawing.Size)
        Me.btnPrint.TabIndex = CType(resources.GetObject("btnPrint.TabIndex"), Integer)
        Me.btnPrint.Text = resources.GetString("btnPrint.Text")
        Me.btnPrint.TextAlign = CType(resources.GetObject("btnPrint.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnPrint, resources.GetString("btnPrint.ToolTip"))
        Me.btnPrint.Visible = CType(resources.GetObject("btnPrint.Visible"), Boolean)
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleDescription = resources.GetString("btnDelete.AccessibleDescription")
        Me.btnDelete.AccessibleName = resources.GetString("btnDelete.AccessibleName")
        Me.btnDelete.Anchor = CType(resources.GetObject("btnDelete.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackgroundImage = CType(resources.GetObject("btnDelete.BackgroundImage"), System.Drawing.Image)
        Me.btnDelete.Dock = CType(resources.GetObject("btnDelete.Dock"), System.Windows.Forms.DockStyle)
        Me.btnDelete.Enabled = CType(resources.GetObject("btnDelete.Enabled"), Boolean)
        Me.btnDelete.FlatStyle = CType(resources.GetObject("btnDelete.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnDelete.Font = CType(resources.GetObject("btnDelete.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnDelete, resources.GetString("btnDelete.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnDelete, CType(resources.GetObject("btnDelete.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnDelete, resources.GetString("btnDelete.HelpString"))
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = CType(resources.GetObject("btnDelete.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnDelete.ImageIndex = CType(resources.GetObject("btnDelete.ImageIndex"), Integer)
        Me.btnDelete.ImeMode = CType(resources.GetObject("btnDelete.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnDelete.Location = CType(resources.GetObject("btnDelete.Location"), System.Drawing.Point)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.RightToLeft = CType(resources.GetObject("btnDelete.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnDelete, CType(resources.GetObject("btnDelete.ShowHelp"), Boolean))
        Me.btnDelete.Size = CType(resources.GetObject("btnDelete.Size"), System.Drawing.Size)
        Me.btnDelete.TabIndex = CType(resources.GetObject("btnDelete.TabIndex"), Integer)
        Me.btnDelete.Text = resources.GetString("btnDelete.Text")
        Me.btnDelete.TextAlign = CType(resources.GetObject("btnDelete.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnDelete, resources.GetString("btnDelete.ToolTip"))
        Me.btnDelete.Visible = CType(resources.GetObject("btnDelete.Visible"), Boolean)
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleDescription = resources.GetString("btnEdit.AccessibleDescription")
        Me.btnEdit.AccessibleName = resources.GetString("btnEdit.AccessibleName")
        Me.btnEdit.Anchor = CType(resources.GetObject("btnEdit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.BackgroundImage = CType(resources.GetObject("btnEdit.BackgroundImage"), System.Drawing.Image)
        Me.btnEdit.Dock = CType(resources.GetObject("btnEdit.Dock"), System.Windows.Forms.DockStyle)
        Me.btnEdit.Enabled = CType(resources.GetObject("btnEdit.Enabled"), Boolean)
        Me.btnEdit.FlatStyle = CType(resources.GetObject("btnEdit.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnEdit.Font = CType(resources.GetObject("btnEdit.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnEdit, resources.GetString("btnEdit.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnEdit, CType(resources.GetObject("btnEdit.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnEdit, resources.GetString("btnEdit.HelpString"))
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageAlign = CType(resources.GetObject("btnEdit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnEdit.ImageIndex = CType(resources.GetObject("btnEdit.ImageIndex"), Integer)
        Me.btnEdit.ImeMode = CType(resources.GetObject("btnEdit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnEdit.Location = CType(resources.GetObject("btnEdit.Location"), System.Drawing.Point)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.RightToLeft = CType(resources.GetObject("btnEdit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnEdit, CType(resources.GetObject("btnEdit.ShowHelp"), Boolean))
        Me.btnEdit.Size = CType(resources.GetObject("btnEdit.Size"), System.Drawing.Size)
        Me.btnEdit.TabIndex = CType(resources.GetObject("btnEdit.TabIndex"), Integer)
        Me.btnEdit.Text = resources.GetString("btnEdit.Text")
        Me.btnEdit.TextAlign = CType(resources.GetObject("btnEdit.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnEdit, resources.GetString("btnEdit.ToolTip"))
        Me.btnEdit.Visible = CType(resources.GetObject("btnEdit.Visible"), Boolean)
        '
        'btnNew
        '
        Me.btnNew.AccessibleDescription = resources.GetString("btnNew.AccessibleDescription")
        Me.btnNew.AccessibleName = resources.GetString("btnNew.AccessibleName")
        Me.btnNew.Anchor = CType(resources.GetObject("btnNew.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnNew.BackgroundImage = CType(resources.GetObject("btnNew.BackgroundImage"), System.Drawing.Image)
        Me.btnNew.Dock = CType(resources.GetObject("btnNew.Dock"), System.Windows.Forms.DockStyle)
        Me.btnNew.Enabled = CType(resources.GetObject("btnNew.Enabled"), Boolean)
        Me.btnNew.FlatStyle = CType(resources.GetObject("btnNew.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnNew.Font = CType(resources.GetObject("btnNew.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnNew, resources.GetString("btnNew.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnNew, CType(resources.GetObject("btnNew.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnNew, resources.GetString("btnNew.HelpString"))
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = CType(resources.GetObject("btnNew.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnNew.ImageIndex = CType(resources.GetObject("btnNew.ImageIndex"), Integer)
        Me.btnNew.ImeMode = CType(resources.GetObject("btnNew.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnNew.Location = CType(resources.GetObject("btnNew.Location"), System.Drawing.Point)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.RightToLeft = CType(resources.GetObject("btnNew.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnNew, CType(resources.GetObject("btnNew.ShowHelp"), Boolean))
        Me.btnNew.Size = CType(resources.GetObject("btnNew.Size"), System.Drawing.Size)
        Me.btnNew.TabIndex = CType(resources.GetObject("btnNew.TabIndex"), Integer)
        Me.btnNew.Text = resources.GetString("btnNew.Text")
        Me.btnNew.TextAlign = CType(resources.GetObject("btnNew.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnNew, resources.GetString("btnNew.ToolTip"))
        Me.btnNew.Visible = CType(resources.GetObject("btnNew.Visible"), Boolean)
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleDescription = resources.GetString("btnCancel.AccessibleDescription")
        Me.btnCancel.AccessibleName = resources.GetString("btnCancel.AccessibleName")
        Me.btnCancel.Anchor = CType(resources.GetObject("btnCancel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Dock = CType(resources.GetObject("btnCancel.Dock"), System.Windows.Forms.DockStyle)
        Me.btnCancel.Enabled = CType(resources.GetObject("btnCancel.Enabled"), Boolean)
        Me.btnCancel.FlatStyle = CType(resources.GetObject("btnCancel.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnCancel.Font = CType(resources.GetObject("btnCancel.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = CType(resources.GetObject("btnCancel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnCancel.ImageIndex = CType(resources.GetObject("btnCancel.ImageIndex"), Integer)
        Me.btnCancel.ImeMode = CType(resources.GetObject("btnCancel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnCancel.Location = CType(resources.GetObject("btnCancel.Location"), System.Drawing.Point)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = CType(resources.GetObject("btnCancel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.Size = CType(resources.GetObject("btnCancel.Size"), System.Drawing.Size)
        Me.btnCancel.TabIndex = CType(resources.GetObject("btnCancel.TabIndex"), Integer)
        Me.btnCancel.Text = resources.GetString("btnCancel.Text")
        Me.btnCancel.TextAlign = CType(resources.GetObject("btnCancel.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        Me.btnCancel.Visible = CType(resources.GetObject("btnCancel.Visible"), Boolean)
        '
        'chbGroups
        '
        Me.chbGroups.AccessibleDescription = resources.GetString("chbGroups.AccessibleDescription")
        Me.chbGroups.AccessibleName = resources.GetString("chbGroups.AccessibleName")
        Me.chbGroups.Anchor = CType(resources.GetObject("chbGroups.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.chbGroups.Appearance = CType(resources.GetObject("chbGroups.Appearance"), System.Windows.Forms.Appearance)
        Me.chbGroups.BackgroundImage = CType(resources.GetObject("chbGroups.BackgroundImage"), System.Drawing.Image)
        Me.chbGroups.CheckAlign = CType(resources.GetObject("chbGroups.CheckAlign"), System.Drawing.ContentAlignment)
        Me.chbGroups.Checked = True
        Me.chbGroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbGroups.Dock = CType(resources.GetObject("chbGroups.Dock"), System.Windows.Forms.DockStyle)
        Me.chbGroups.Enabled = CType(resources.GetObject("chbGroups.Enabled"), Boolean)
        Me.chbGroups.FlatStyle = CType(resources.GetObject("chbGroups.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.chbGroups.Font = CType(resources.GetObject("chbGroups.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.chbGroups, resources.GetString("chbGroups.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.chbGroups, CType(resources.GetObject("chbGroups.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.chbGroups, resources.GetString("chbGroups.HelpString"))
        Me.chbGroups.Image = CType(resources.GetObject("chbGroups.Image"), System.Drawing.Image)
        Me.chbGroups.ImageAlign = CType(resources.GetObject("chbGroups.ImageAlign"), System.Drawing.ContentAlignment)
        Me.chbGroups.ImageIndex = CType(resources.GetObject("chbGroups.ImageIndex"), Integer)
        Me.chbGroups.ImeMode = CType(resources.GetObject("chbGroups.ImeMode"), System.Windows.Forms.ImeMode)
        Me.chbGroups.Location = CType(resources.GetObject("chbGroups.Location"), System.Drawing.Point)
        Me.chbGroups.Name = "chbGroups"
        Me.chbGroups.RightToLeft = CType(resources.GetObject("chbGroups.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.chbGroups, CType(resources.GetObject("chbGroups.ShowHelp"), Boolean))
        Me.chbGroups.Size = CType(resources.GetObject("chbGroups.Size"), System.Drawing.Size)
        Me.chbGroups.TabIndex = CType(resources.GetObject("chbGroups.TabIndex"), Integer)
        Me.chbGroups.Text = resources.GetString("chbGroups.Text")
        Me.chbGroups.TextAlign = CType(resources.GetObject("chbGroups.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.chbGroups, resources.GetString("chbGroups.ToolTip"))
        Me.chbGroups.Visible = CType(resources.GetObject("chbGroups.Visible"), Boolean)
        '
        'trvGroups
        '
        Me.trvGroups.AccessibleDescription = resources.GetString("trvGroups.AccessibleDescription")
        Me.trvGroups.AccessibleName = resources.GetString("trvGroups.AccessibleName")
        Me.trvGroups.AllowDrop = True
        Me.trvGroups.Anchor = CType(resources.GetObject("trvGroups.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.trvGroups.BackgroundImage = CType(resources.GetObject("trvGroups.BackgroundImage"), System.Drawing.Image)
        Me.trvGroups.Dock = CType(resources.GetObject("trvGroups.Dock"), System.Windows.Forms.DockStyle)
        Me.trvGroups.Enabled = CType(resources.GetObject("trvGroups.Enabled"), Boolean)
        Me.trvGroups.Font = CType(resources.GetObject("trvGroups.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.trvGroups, resources.GetString("trvGroups.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.trvGroups, CType(resources.GetObject("trvGroups.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.trvGroups, resources.GetString("trvGroups.HelpString"))
        Me.trvGroups.HideSelection = False
        Me.trvGroups.ImageIndex = CType(resources.GetObject("trvGroups.ImageIndex"), Integer)
        Me.trvGroups.ImeMode = CType(resources.GetObject("trvGroups.ImeMode"), System.Windows.Forms.ImeMode)
        Me.trvGroups.Indent = CType(resources.GetObject("trvGroups.Indent"), Integer)
        Me.trvGroups.ItemHeight = CType(resources.GetObject("trvGroups.ItemHeight"), Integer)
        Me.trvGroups.Location = CType(resources.GetObject("trvGroups.Location"), System.Drawing.Point)
        Me.trvGroups.Name = "trvGroups"
        Me.trvGroups.RightToLeft = CType(resources.GetObject("trvGroups.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.trvGroups.SelectedImageIndex = CType(resources.GetObject("trvGroups.SelectedImageIndex"), Integer)
        Me.HelpProviderOperations.SetShowHelp(Me.trvGroups, CType(resources.GetObject("trvGroups.ShowHelp"), Boolean))
        Me.trvGroups.Size = CType(resources.GetObject("trvGroups.Size"), System.Drawing.Size)
        Me.trvGroups.Sorted = True
        Me.trvGroups.TabIndex = CType(resources.GetObject("trvGroups.TabIndex"), Integer)
        Me.trvGroups.Text = resources.GetString("trvGroups.Text")
        Me.TelbebexToolTip.SetToolTip(Me.trvGroups, resources.GetString("trvGroups.ToolTip"))
        Me.trvGroups.Visible = CType(resources.GetObject("trvGroups.Visible"), Boolean)
        '
        'lblShortcuts
        '
        Me.lblShortcuts.AccessibleDescription = resources.GetString("lblShortcuts.AccessibleDescription")
        Me.lblShortcuts.AccessibleName = resources.GetString("lblShortcuts.AccessibleName")
        Me.lblShortcuts.Anchor = CType(resources.GetObject("lblShortcuts.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblShortcuts.AutoSize = CType(resources.GetObject("lblShortcuts.AutoSize"), Boolean)
        Me.lblShortcuts.Dock = CType(resources.GetObject("lblShortcuts.Dock"), System.Windows.Forms.DockStyle)
        Me.lblShortcuts.Enabled = CType(resources.GetObject("lblShortcuts.Enabled"), Boolean)
        Me.lblShortcuts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblShortcuts.Font = CType(resources.GetObject("lblShortcuts.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.lblShortcuts, resources.GetString("lblShortcuts.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.lblShortcuts, CType(resources.GetObject("lblShortcuts.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.lblShortcuts, resources.GetString("lblShortcuts.HelpString"))
        Me.lblShortcuts.Image = CType(resources.GetObject("lblShortcuts.Image"), System.Drawing.Image)
        Me.lblShortcuts.ImageAlign = CType(resources.GetObject("lblShortcuts.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblShortcuts.ImageIndex = CType(resources.GetObject("lblShortcuts.ImageIndex"), Integer)
        Me.lblShortcuts.ImeMode = CType(resources.GetObject("lblShortcuts.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblShortcuts.Location = CType(resources.GetObject("lblShortcuts.Location"), System.Drawing.Point)
        Me.lblShortcuts.Name = "lblShortcuts"
        Me.lblShortcuts.RightToLeft = CType(resources.GetObject("lblShortcuts.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.lblShortcuts, CType(resources.GetObject("lblShortcuts.ShowHelp"), Boolean))
        Me.lblShortcuts.Size = CType(resources.GetObject("lblShortcuts.Size"), System.Drawing.Size)
        Me.lblShortcuts.TabIndex = CType(resources.GetObject("lblShortcuts.TabIndex"), Integer)
        Me.lblShortcuts.Text = resources.GetString("lblShortcuts.Text")
        Me.lblShortcuts.TextAlign = CType(resources.GetObject("lblShortcuts.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.lblShortcuts, resources.GetString("lblShortcuts.ToolTip"))
        Me.lblShortcuts.Visible = CType(resources.GetObject("lblShortcuts.Visible"), Boolean)
        '
        'lbSearchText
        '
        Me.lbSearchText.AccessibleDescription = resources.GetString("lbSearchText.AccessibleDescription")
        Me.lbSearchText.AccessibleName = resources.GetString("lbSearchText.AccessibleName")
        Me.lbSearchText.Anchor = CType(resources.GetObject("lbSearchText.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbSearchText.AutoSize = CType(resources.GetObject("lbSearchText.AutoSize"), Boolean)
        Me.lbSearchText.Dock = CType(resources.GetObject("lbSearchText.Dock"), System.Windows.Forms.DockStyle)
        Me.lbSearchText.Enabled = CType(resources.GetObject("lbSearchText.Enabled"), Boolean)
        Me.lbSearchText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbSearchText.Font = CType(resources.GetObject("lbSearchText.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.lbSearchText, resources.GetString("lbSearchText.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.lbSearchText, CType(resources.GetObject("lbSearchText.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.lbSearchText, resources.GetString("lbSearchText.HelpString"))
        Me.lbSearchText.Image = CType(resources.GetObject("lbSearchText.Image"), System.Drawing.Image)
        Me.lbSearchText.ImageAlign = CType(resources.GetObject("lbSearchText.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbSearchText.ImageIndex = CType(resources.GetObject("lbSearchText.ImageIndex"), Integer)
        Me.lbSearchText.ImeMode = CType(resources.GetObject("lbSearchText.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbSearchText.Location = CType(resources.GetObject("lbSearchText.Location"), System.Drawing.Point)
        Me.lbSearchText.Name = "lbSearchText"
        Me.lbSearchText.RightToLeft = CType(resources.GetObject("lbSearchText.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.lbSearchText, CType(resources.GetObject("lbSearchText.ShowHelp"), Boolean))
        Me.lbSearchText.Size = CType(resources.GetObject("lbSearchText.Size"), System.Drawing.Size)
        Me.lbSearchText.TabIndex = CType(resources.GetObject("lbSearchText.TabIndex"), Integer)
        Me.lbSearchText.Text = resources.GetString("lbSearchText.Text")
        Me.lbSearchText.TextAlign = CType(resources.GetObject("lbSearchText.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.lbSearchText, resources.GetString("lbSearchText.ToolTip"))
        Me.lbSearchText.Visible = CType(resources.GetObject("lbSearchText.Visible"), Boolean)
        '
        'btnOK
        '
        Me.btnOK.AccessibleDescription = resources.GetString("btnOK.AccessibleDescription")
        Me.btnOK.AccessibleName = resources.GetString("btnOK.AccessibleName")
        Me.btnOK.Anchor = CType(resources.GetObject("btnOK.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackgroundImage = CType(resources.GetObject("btnOK.BackgroundImage"), System.Drawing.Image)
        Me.btnOK.Dock = CType(resources.GetObject("btnOK.Dock"), System.Windows.Forms.DockStyle)
        Me.btnOK.Enabled = CType(resources.GetObject("btnOK.Enabled"), Boolean)
        Me.btnOK.FlatStyle = CType(resources.GetObject("btnOK.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnOK.Font = CType(resources.GetObject("btnOK.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.btnOK, resources.GetString("btnOK.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.btnOK, CType(resources.GetObject("btnOK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.btnOK, resources.GetString("btnOK.HelpString"))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = CType(resources.GetObject("btnOK.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnOK.ImageIndex = CType(resources.GetObject("btnOK.ImageIndex"), Integer)
        Me.btnOK.ImeMode = CType(resources.GetObject("btnOK.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnOK.Location = CType(resources.GetObject("btnOK.Location"), System.Drawing.Point)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = CType(resources.GetObject("btnOK.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.btnOK, CType(resources.GetObject("btnOK.ShowHelp"), Boolean))
        Me.btnOK.Size = CType(resources.GetObject("btnOK.Size"), System.Drawing.Size)
        Me.btnOK.TabIndex = CType(resources.GetObject("btnOK.TabIndex"), Integer)
        Me.btnOK.Text = resources.GetString("btnOK.Text")
        Me.btnOK.TextAlign = CType(resources.GetObject("btnOK.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.btnOK, resources.GetString("btnOK.ToolTip"))
        Me.btnOK.Visible = CType(resources.GetObject("btnOK.Visible"), Boolean)
        '
        'cbSort
        '
        Me.cbSort.AccessibleDescription = resources.GetString("cbSort.AccessibleDescription")
        Me.cbSort.AccessibleName = resources.GetString("cbSort.AccessibleName")
        Me.cbSort.Anchor = CType(resources.GetObject("cbSort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cbSort.BackgroundImage = CType(resources.GetObject("cbSort.BackgroundImage"), System.Drawing.Image)
        Me.cbSort.Dock = CType(resources.GetObject("cbSort.Dock"), System.Windows.Forms.DockStyle)
        Me.cbSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSort.Enabled = CType(resources.GetObject("cbSort.Enabled"), Boolean)
        Me.cbSort.Font = CType(resources.GetObject("cbSort.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.cbSort, resources.GetString("cbSort.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.cbSort, CType(resources.GetObject("cbSort.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.cbSort, resources.GetString("cbSort.HelpString"))
        Me.cbSort.ImeMode = CType(resources.GetObject("cbSort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cbSort.IntegralHeight = CType(resources.GetObject("cbSort.IntegralHeight"), Boolean)
        Me.cbSort.ItemHeight = CType(resources.GetObject("cbSort.ItemHeight"), Integer)
        Me.cbSort.Location = CType(resources.GetObject("cbSort.Location"), System.Drawing.Point)
        Me.cbSort.MaxDropDownItems = CType(resources.GetObject("cbSort.MaxDropDownItems"), Integer)
        Me.cbSort.MaxLength = CType(resources.GetObject("cbSort.MaxLength"), Integer)
        Me.cbSort.Name = "cbSort"
        Me.cbSort.RightToLeft = CType(resources.GetObject("cbSort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.cbSort, CType(resources.GetObject("cbSort.ShowHelp"), Boolean))
        Me.cbSort.Size = CType(resources.GetObject("cbSort.Size"), System.Drawing.Size)
        Me.cbSort.TabIndex = CType(resources.GetObject("cbSort.TabIndex"), Integer)
        Me.cbSort.Text = resources.GetString("cbSort.Text")
        Me.TelbebexToolTip.SetToolTip(Me.cbSort, resources.GetString("cbSort.ToolTip"))
        Me.cbSort.Visible = CType(resources.GetObject("cbSort.Visible"), Boolean)
        '
        'lblSort
        '
        Me.lblSort.AccessibleDescription = resources.GetString("lblSort.AccessibleDescription")
        Me.lblSort.AccessibleName = resources.GetString("lblSort.AccessibleName")
        Me.lblSort.Anchor = CType(resources.GetObject("lblSort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblSort.AutoSize = CType(resources.GetObject("lblSort.AutoSize"), Boolean)
        Me.lblSort.Dock = CType(resources.GetObject("lblSort.Dock"), System.Windows.Forms.DockStyle)
        Me.lblSort.Enabled = CType(resources.GetObject("lblSort.Enabled"), Boolean)
        Me.lblSort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSort.Font = CType(resources.GetObject("lblSort.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me.lblSort, resources.GetString("lblSort.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me.lblSort, CType(resources.GetObject("lblSort.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me.lblSort, resources.GetString("lblSort.HelpString"))
        Me.lblSort.Image = CType(resources.GetObject("lblSort.Image"), System.Drawing.Image)
        Me.lblSort.ImageAlign = CType(resources.GetObject("lblSort.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblSort.ImageIndex = CType(resources.GetObject("lblSort.ImageIndex"), Integer)
        Me.lblSort.ImeMode = CType(resources.GetObject("lblSort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblSort.Location = CType(resources.GetObject("lblSort.Location"), System.Drawing.Point)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.RightToLeft = CType(resources.GetObject("lblSort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me.lblSort, CType(resources.GetObject("lblSort.ShowHelp"), Boolean))
        Me.lblSort.Size = CType(resources.GetObject("lblSort.Size"), System.Drawing.Size)
        Me.lblSort.TabIndex = CType(resources.GetObject("lblSort.TabIndex"), Integer)
        Me.lblSort.Text = resources.GetString("lblSort.Text")
        Me.lblSort.TextAlign = CType(resources.GetObject("lblSort.TextAlign"), System.Drawing.ContentAlignment)
        Me.TelbebexToolTip.SetToolTip(Me.lblSort, resources.GetString("lblSort.ToolTip"))
        Me.lblSort.Visible = CType(resources.GetObject("lblSort.Visible"), Boolean)
        '
        'HelpProviderOperations
        '
        Me.HelpProviderOperations.HelpNamespace = resources.GetString("HelpProviderOperations.HelpNamespace")
        '
        'OperationsForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.lblSort)
        Me.Controls.Add(Me.cbSort)
        Me.Controls.Add(Me.chbFilter)
        Me.Controls.Add(Me.lbSearch)
        Me.Controls.Add(Me.dgView)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chbGroups)
        Me.Controls.Add(Me.trvGroups)
        Me.Controls.Add(Me.lblShortcuts)
        Me.Controls.Add(Me.lbSearchText)
        Me.Controls.Add(Me.btnOK)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.HelpProviderOperations.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProviderOperations.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderOperations.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.KeyPreview = True
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimizeBox = False
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "OperationsForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProviderOperations.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.TelbebexToolTip.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.dgView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
