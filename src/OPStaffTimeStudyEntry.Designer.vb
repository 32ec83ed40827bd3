<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPStaffTimeStudyEntry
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblTimeStudyActivitiesGrid = New System.Windows.Forms.Label
        Me.btnRemoveRow = New System.Windows.Forms.Button
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender
        Me.lblTotalHoursForDay = New System.Windows.Forms.Label
        Me.lblHoursByCategory = New System.Windows.Forms.Label
        Me.lblNutritionEducation = New System.Windows.Forms.Label
        Me.lblBreastFeeding = New System.Windows.Forms.Label
        Me.lblAdministrationValue = New System.Windows.Forms.Label
        Me.lblBreastfeedingValue = New System.Windows.Forms.Label
        Me.lblAdministration = New System.Windows.Forms.Label
        Me.lblNutritionEducationValue = New System.Windows.Forms.Label
        Me.lblClientServices = New System.Windows.Forms.Label
        Me.lblTotalHoursForDayValue = New System.Windows.Forms.Label
        Me.lblClientServicesValue = New System.Windows.Forms.Label
        Me.lblLocalAgencyValue = New System.Windows.Forms.Label
        Me.lblLocalAgency = New System.Windows.Forms.Label
        Me.lblStaffPerson = New System.Windows.Forms.Label
        Me.lblDeadlineForSubmissionValue = New System.Windows.Forms.Label
        Me.lblDeadlineForSubmission = New System.Windows.Forms.Label
        Me.lblTimeStudyPeriod = New System.Windows.Forms.Label
        Me.lblNonScheduledContacts = New System.Windows.Forms.Label
        Me.txtNonScheduledContacts = New System.Windows.Forms.TextBox
        Me.bsTimeStudyStaff = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.bsTimeStudyActivity = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboStaffPerson = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.cboTimeStudyPeriod = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.cboLocalAgency = New TALMEBEX.Infrastructure.Control.WICComboBox
        Me.bsTimeStudy = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdTimeStudyActivitiesGrid = New TALMEBEX.Infrastructure.Control.WICDataGridView
        Me.colActivity = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colHours = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colMinutes = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUpdatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TotalHoursDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IDDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TSSIDDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.InsertStfpIDDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.InsertDtDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ModifyStfpIDDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ModifyDtDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IsNewDataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.IsChangedDataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.OriginalValuesDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LocalModifiedDtDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LocalInsertDtDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ModifiedUserNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ModifiedDateDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.hpHelp = New System.Windows.Forms.HelpProvider
        Me.bsActivity = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.bsTimeStudyStaff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsTimeStudyActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsTimeStudy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTimeStudyActivitiesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.DateValue = New Date(2008, 10, 29, 0, 0, 0, 0)
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 104)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Time Study Dates"
        '
        'extBase
        '
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.Character)
        '
        'lblTimeStudyActivitiesGrid
        '
        Me.lblTimeStudyActivitiesGrid.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblTimeStudyActivitiesGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeStudyActivitiesGrid.Location = New System.Drawing.Point(123, 177)
        Me.lblTimeStudyActivitiesGrid.Name = "lblTimeStudyActivitiesGrid"
        Me.extBase.SetRequired(Me.lblTimeStudyActivitiesGrid, False)
        Me.lblTimeStudyActivitiesGrid.Size = New System.Drawing.Size(637, 13)
        Me.lblTimeStudyActivitiesGrid.TabIndex = 93
        Me.lblTimeStudyActivitiesGrid.Text = "Time Study Activities Grid"
        Me.lblTimeStudyActivitiesGrid.UseMnemonic = False
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(26, 206)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(85, 23)
        Me.btnRemoveRow.TabIndex = 5
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'lblTotalHoursForDay
        '
        Me.lblTotalHoursForDay.AutoSize = True
        Me.lblTotalHoursForDay.Location = New System.Drawing.Point(419, 330)
        Me.lblTotalHoursForDay.Name = "lblTotalHoursForDay"
        Me.extBase.SetRequired(Me.lblTotalHoursForDay, False)
        Me.lblTotalHoursForDay.Size = New System.Drawing.Size(105, 13)
        Me.lblTotalHoursForDay.TabIndex = 94
        Me.lblTotalHoursForDay.Text = "Total Hours for Day:"
        Me.lblTotalHoursForDay.UseMnemonic = False
        '
        'lblHoursByCategory
        '
        Me.lblHoursByCategory.AutoSize = True
        Me.lblHoursByCategory.Location = New System.Drawing.Point(422, 348)
        Me.lblHoursByCategory.Name = "lblHoursByCategory"
        Me.extBase.SetRequired(Me.lblHoursByCategory, False)
        Me.lblHoursByCategory.Size = New System.Drawing.Size(102, 13)
        Me.lblHoursByCategory.TabIndex = 95
        Me.lblHoursByCategory.Text = "Hours By Category:"
        Me.lblHoursByCategory.UseMnemonic = False
        '
        'lblNutritionEducation
        '
        Me.lblNutritionEducation.AutoSize = True
        Me.lblNutritionEducation.Location = New System.Drawing.Point(508, 365)
        Me.lblNutritionEducation.Name = "lblNutritionEducation"
        Me.extBase.SetRequired(Me.lblNutritionEducation, False)
        Me.lblNutritionEducation.Size = New System.Drawing.Size(102, 13)
        Me.lblNutritionEducation.TabIndex = 96
        Me.lblNutritionEducation.Text = "Nutrition Education:"
        Me.lblNutritionEducation.UseMnemonic = False
        '
        'lblBreastFeeding
        '
        Me.lblBreastFeeding.AutoSize = True
        Me.lblBreastFeeding.Location = New System.Drawing.Point(532, 382)
        Me.lblBreastFeeding.Name = "lblBreastFeeding"
        Me.extBase.SetRequired(Me.lblBreastFeeding, False)
        Me.lblBreastFeeding.Size = New System.Drawing.Size(78, 13)
        Me.lblBreastFeeding.TabIndex = 97
        Me.lblBreastFeeding.Text = "Breastfeeding:"
        Me.lblBreastFeeding.UseMnemonic = False
        '
        'lblAdministrationValue
        '
        Me.lblAdministrationValue.AutoSize = True
        Me.lblAdministrationValue.Location = New System.Drawing.Point(616, 400)
        Me.lblAdministrationValue.Name = "lblAdministrationValue"
        Me.extBase.SetRequired(Me.lblAdministrationValue, False)
        Me.lblAdministrationValue.Size = New System.Drawing.Size(21, 13)
        Me.lblAdministrationValue.TabIndex = 100
        Me.lblAdministrationValue.Text = "AD"
        Me.lblAdministrationValue.UseMnemonic = False
        '
        'lblBreastfeedingValue
        '
        Me.lblBreastfeedingValue.AutoSize = True
        Me.lblBreastfeedingValue.Location = New System.Drawing.Point(616, 382)
        Me.lblBreastfeedingValue.Name = "lblBreastfeedingValue"
        Me.extBase.SetRequired(Me.lblBreastfeedingValue, False)
        Me.lblBreastfeedingValue.Size = New System.Drawing.Size(19, 13)
        Me.lblBreastfeedingValue.TabIndex = 99
        Me.lblBreastfeedingValue.Text = "BF"
        Me.lblBreastfeedingValue.UseMnemonic = False
        '
        'lblAdministration
        '
        Me.lblAdministration.AutoSize = True
        Me.lblAdministration.Location = New System.Drawing.Point(531, 400)
        Me.lblAdministration.Name = "lblAdministration"
        Me.extBase.SetRequired(Me.lblAdministration, False)
        Me.lblAdministration.Size = New System.Drawing.Size(79, 13)
        Me.lblAdministration.TabIndex = 98
        Me.lblAdministration.Text = "Administration:"
        Me.lblAdministration.UseMnemonic = False
        '
        'lblNutritionEducationValue
        '
        Me.lblNutritionEducationValue.AutoSize = True
        Me.lblNutritionEducationValue.Location = New System.Drawing.Point(616, 365)
        Me.lblNutritionEducationValue.Name = "lblNutritionEducationValue"
        Me.extBase.SetRequired(Me.lblNutritionEducationValue, False)
        Me.lblNutritionEducationValue.Size = New System.Drawing.Size(20, 13)
        Me.lblNutritionEducationValue.TabIndex = 103
        Me.lblNutritionEducationValue.Text = "NE"
        Me.lblNutritionEducationValue.UseMnemonic = False
        '
        'lblClientServices
        '
        Me.lblClientServices.AutoSize = True
        Me.lblClientServices.Location = New System.Drawing.Point(530, 348)
        Me.lblClientServices.Name = "lblClientServices"
        Me.extBase.SetRequired(Me.lblClientServices, False)
        Me.lblClientServices.Size = New System.Drawing.Size(81, 13)
        Me.lblClientServices.TabIndex = 102
        Me.lblClientServices.Text = "Client Services:"
        Me.lblClientServices.UseMnemonic = False
        '
        'lblTotalHoursForDayValue
        '
        Me.lblTotalHoursForDayValue.AutoSize = True
        Me.lblTotalHoursForDayValue.Location = New System.Drawing.Point(530, 330)
        Me.lblTotalHoursForDayValue.Name = "lblTotalHoursForDayValue"
        Me.extBase.SetRequired(Me.lblTotalHoursForDayValue, False)
        Me.lblTotalHoursForDayValue.Size = New System.Drawing.Size(59, 13)
        Me.lblTotalHoursForDayValue.TabIndex = 101
        Me.lblTotalHoursForDayValue.Text = "TotalHours"
        Me.lblTotalHoursForDayValue.UseMnemonic = False
        '
        'lblClientServicesValue
        '
        Me.lblClientServicesValue.AutoSize = True
        Me.lblClientServicesValue.Location = New System.Drawing.Point(616, 348)
        Me.lblClientServicesValue.Name = "lblClientServicesValue"
        Me.extBase.SetRequired(Me.lblClientServicesValue, False)
        Me.lblClientServicesValue.Size = New System.Drawing.Size(20, 13)
        Me.lblClientServicesValue.TabIndex = 104
        Me.lblClientServicesValue.Text = "CS"
        Me.lblClientServicesValue.UseMnemonic = False
        '
        'lblLocalAgencyValue
        '
        Me.lblLocalAgencyValue.AutoSize = True
        Me.lblLocalAgencyValue.Location = New System.Drawing.Point(352, 42)
        Me.lblLocalAgencyValue.Name = "lblLocalAgencyValue"
        Me.extBase.SetRequired(Me.lblLocalAgencyValue, False)
        Me.lblLocalAgencyValue.Size = New System.Drawing.Size(0, 13)
        Me.lblLocalAgencyValue.TabIndex = 108
        Me.lblLocalAgencyValue.UseMnemonic = False
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocalAgency.Location = New System.Drawing.Point(125, 53)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(152, 13)
        Me.lblLocalAgency.TabIndex = 107
        Me.lblLocalAgency.Text = "Filter By Local Agency/Clinic"
        Me.lblLocalAgency.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLocalAgency.UseMnemonic = False
        '
        'lblStaffPerson
        '
        Me.lblStaffPerson.AutoSize = True
        Me.lblStaffPerson.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStaffPerson.Location = New System.Drawing.Point(169, 29)
        Me.lblStaffPerson.Name = "lblStaffPerson"
        Me.extBase.SetRequired(Me.lblStaffPerson, False)
        Me.lblStaffPerson.Size = New System.Drawing.Size(109, 13)
        Me.lblStaffPerson.TabIndex = 105
        Me.lblStaffPerson.Text = "Filter By Staff Person"
        Me.lblStaffPerson.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStaffPerson.UseMnemonic = False
        '
        'lblDeadlineForSubmissionValue
        '
        Me.lblDeadlineForSubmissionValue.AutoSize = True
        Me.lblDeadlineForSubmissionValue.Location = New System.Drawing.Point(371, 134)
        Me.lblDeadlineForSubmissionValue.Name = "lblDeadlineForSubmissionValue"
        Me.extBase.SetRequired(Me.lblDeadlineForSubmissionValue, False)
        Me.lblDeadlineForSubmissionValue.Size = New System.Drawing.Size(0, 13)
        Me.lblDeadlineForSubmissionValue.TabIndex = 112
        Me.lblDeadlineForSubmissionValue.UseMnemonic = False
        '
        'lblDeadlineForSubmission
        '
        Me.lblDeadlineForSubmission.AutoSize = True
        Me.lblDeadlineForSubmission.Location = New System.Drawing.Point(237, 134)
        Me.lblDeadlineForSubmission.Name = "lblDeadlineForSubmission"
        Me.extBase.SetRequired(Me.lblDeadlineForSubmission, False)
        Me.lblDeadlineForSubmission.Size = New System.Drawing.Size(124, 13)
        Me.lblDeadlineForSubmission.TabIndex = 111
        Me.lblDeadlineForSubmission.Text = "Deadline for Submission:"
        Me.lblDeadlineForSubmission.UseMnemonic = False
        '
        'lblTimeStudyPeriod
        '
        Me.lblTimeStudyPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeStudyPeriod.Location = New System.Drawing.Point(128, 80)
        Me.lblTimeStudyPeriod.Name = "lblTimeStudyPeriod"
        Me.extBase.SetRequired(Me.lblTimeStudyPeriod, False)
        Me.lblTimeStudyPeriod.Size = New System.Drawing.Size(149, 13)
        Me.lblTimeStudyPeriod.TabIndex = 109
        Me.lblTimeStudyPeriod.Text = "Filter By Time Study Period"
        Me.lblTimeStudyPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTimeStudyPeriod.UseMnemonic = False
        '
        'lblNonScheduledContacts
        '
        Me.lblNonScheduledContacts.AutoSize = True
        Me.lblNonScheduledContacts.Location = New System.Drawing.Point(236, 153)
        Me.lblNonScheduledContacts.Name = "lblNonScheduledContacts"
        Me.extBase.SetRequired(Me.lblNonScheduledContacts, False)
        Me.lblNonScheduledContacts.Size = New System.Drawing.Size(125, 13)
        Me.lblNonScheduledContacts.TabIndex = 115
        Me.lblNonScheduledContacts.Text = "Non-Scheduled Contacts"
        Me.lblNonScheduledContacts.UseMnemonic = False
        '
        'txtNonScheduledContacts
        '
        Me.extBase.SetCanBeNegative(Me.txtNonScheduledContacts, False)
        Me.extBase.SetIntegerLength(Me.txtNonScheduledContacts, CType(0, Byte))
        Me.txtNonScheduledContacts.Location = New System.Drawing.Point(371, 152)
        Me.txtNonScheduledContacts.MaxLength = 2
        Me.txtNonScheduledContacts.Name = "txtNonScheduledContacts"
        Me.txtNonScheduledContacts.Size = New System.Drawing.Size(56, 20)
        Me.txtNonScheduledContacts.TabIndex = 3
        Me.extBase.SetValueType(Me.txtNonScheduledContacts, TALMEBEX.Infrastructure.Control.AcceptedType.Numeric)
        '
        'bsTimeStudyStaff
        '
        Me.bsTimeStudyStaff.AllowNew = True
        Me.bsTimeStudyStaff.DataMember = "cFilteredTimeStudyStaffList"
        Me.bsTimeStudyStaff.DataSource = New TALMEBEX.TimeStudyEntry.Interface.BusinessEntities.cTimeStudyStaffDatasetEntity
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(26, 177)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(85, 23)
        Me.btnAddRow.TabIndex = 4
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'bsTimeStudyActivity
        '
        Me.bsTimeStudyActivity.DataSource = Me.bsTimeStudyStaff
        Me.bsTimeStudyActivity.DataMember = "cTimeStudyActivityList"
        Me.bsTimeStudyActivity.Sort = ""
        '
        'cboStaffPerson
        '
        Me.cboStaffPerson.AllowNull = False
        Me.cboStaffPerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaffPerson.FormattingEnabled = True
        Me.cboStaffPerson.Location = New System.Drawing.Point(283, 26)
        Me.cboStaffPerson.MyActiveList = Nothing
        Me.cboStaffPerson.MyList = Nothing
        Me.cboStaffPerson.Name = "cboStaffPerson"
        Me.cboStaffPerson.ReadOnly = False
        Me.cboStaffPerson.Size = New System.Drawing.Size(375, 21)
        Me.cboStaffPerson.TabIndex = 0
        Me.cboStaffPerson.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Character
        '
        'cboTimeStudyPeriod
        '
        Me.cboTimeStudyPeriod.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cboTimeStudyPeriod.AllowNull = False
        Me.cboTimeStudyPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeStudyPeriod.FormattingEnabled = True
        Me.cboTimeStudyPeriod.Location = New System.Drawing.Point(283, 77)
        Me.cboTimeStudyPeriod.MyActiveList = Nothing
        Me.cboTimeStudyPeriod.MyList = Nothing
        Me.cboTimeStudyPeriod.Name = "cboTimeStudyPeriod"
        Me.cboTimeStudyPeriod.ReadOnly = False
        Me.cboTimeStudyPeriod.Size = New System.Drawing.Size(375, 21)
        Me.cboTimeStudyPeriod.TabIndex = 2
        Me.cboTimeStudyPeriod.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Character
        '
        'cboLocalAgency
        '
        Me.cboLocalAgency.AllowNull = False
        Me.cboLocalAgency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalAgency.FormattingEnabled = True
        Me.cboLocalAgency.Location = New System.Drawing.Point(283, 51)
        Me.cboLocalAgency.MyActiveList = Nothing
        Me.cboLocalAgency.MyList = Nothing
        Me.cboLocalAgency.Name = "cboLocalAgency"
        Me.cboLocalAgency.ReadOnly = False
        Me.cboLocalAgency.Size = New System.Drawing.Size(375, 21)
        Me.cboLocalAgency.TabIndex = 1
        Me.cboLocalAgency.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Character
        '
        'bsTimeStudy
        '
        '
        'grdTimeStudyActivitiesGrid
        '
        Me.grdTimeStudyActivitiesGrid.AddRowButton = Nothing
        Me.grdTimeStudyActivitiesGrid.AllowUserToAddRows = False
        Me.grdTimeStudyActivitiesGrid.AllowUserToDeleteRows = False
        Me.grdTimeStudyActivitiesGrid.AllowUserToResizeColumns = False
        Me.grdTimeStudyActivitiesGrid.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdTimeStudyActivitiesGrid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdTimeStudyActivitiesGrid.AutoGenerateColumns = False
        Me.grdTimeStudyActivitiesGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdTimeStudyActivitiesGrid.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdTimeStudyActivitiesGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeStudyActivitiesGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdTimeStudyActivitiesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeStudyActivitiesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colActivity, Me.colHours, Me.colMinutes, Me.colDay, Me.colUpdatedBy, Me.TotalHoursDataGridViewTextBoxColumn1, Me.IDDataGridViewTextBoxColumn1, Me.TSSIDDataGridViewTextBoxColumn1, Me.InsertStfpIDDataGridViewTextBoxColumn1, Me.InsertDtDataGridViewTextBoxColumn1, Me.ModifyStfpIDDataGridViewTextBoxColumn1, Me.ModifyDtDataGridViewTextBoxColumn1, Me.IsNewDataGridViewCheckBoxColumn1, Me.IsChangedDataGridViewCheckBoxColumn1, Me.OriginalValuesDataGridViewTextBoxColumn1, Me.LocalModifiedDtDataGridViewTextBoxColumn1, Me.LocalInsertDtDataGridViewTextBoxColumn1, Me.ModifiedUserNameDataGridViewTextBoxColumn1, Me.ModifiedDateDataGridViewTextBoxColumn1})
        Me.grdTimeStudyActivitiesGrid.DataSource = Me.bsTimeStudyActivity
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdTimeStudyActivitiesGrid.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdTimeStudyActivitiesGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdTimeStudyActivitiesGrid.EnableHeadersVisualStyles = False
        Me.grdTimeStudyActivitiesGrid.GridColor = System.Drawing.SystemColors.Control
        Me.grdTimeStudyActivitiesGrid.Location = New System.Drawing.Point(123, 190)
        Me.grdTimeStudyActivitiesGrid.MultiSelect = False
        Me.grdTimeStudyActivitiesGrid.Name = "grdTimeStudyActivitiesGrid"
        Me.grdTimeStudyActivitiesGrid.RemoveRowButton = Nothing
        Me.grdTimeStudyActivitiesGrid.RowEditing = -1
        Me.grdTimeStudyActivitiesGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdTimeStudyActivitiesGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdTimeStudyActivitiesGrid.RowHeadersWidth = 21
        Me.grdTimeStudyActivitiesGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdTimeStudyActivitiesGrid.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdTimeStudyActivitiesGrid.RowValid = True
        Me.grdTimeStudyActivitiesGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdTimeStudyActivitiesGrid.Size = New System.Drawing.Size(637, 129)
        Me.grdTimeStudyActivitiesGrid.TabIndex = 6
        '
        'colActivity
        '
        Me.colActivity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colActivity.DataPropertyName = "TSAT_ID"
        Me.colActivity.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colActivity.FillWeight = 200.0!
        Me.colActivity.HeaderText = "Activity"
        Me.colActivity.Name = "colActivity"
        Me.colActivity.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colActivity.Width = 450
        '
        'colHours
        '
        Me.colHours.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colHours.DataPropertyName = "HourNr"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.colHours.DefaultCellStyle = DataGridViewCellStyle6
        Me.colHours.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colHours.FillWeight = 40.0!
        Me.colHours.HeaderText = "Hours"
        Me.colHours.Name = "colHours"
        Me.colHours.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colHours.Width = 80
        '
        'colMinutes
        '
        Me.colMinutes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colMinutes.DataPropertyName = "MinuteNr"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.colMinutes.DefaultCellStyle = DataGridViewCellStyle7
        Me.colMinutes.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colMinutes.FillWeight = 40.0!
        Me.colMinutes.HeaderText = "Minutes"
        Me.colMinutes.MinimumWidth = 20
        Me.colMinutes.Name = "colMinutes"
        Me.colMinutes.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colDay
        '
        Me.colDay.DataPropertyName = "DayNr"
        Me.colDay.FillWeight = 35.0!
        Me.colDay.HeaderText = "Day #"
        Me.colDay.MaxInputLength = 4
        Me.colDay.Name = "colDay"
        Me.colDay.Visible = False
        '
        'colUpdatedBy
        '
        Me.colUpdatedBy.DataPropertyName = "updateBy"
        Me.colUpdatedBy.HeaderText = "Updated By"
        Me.colUpdatedBy.Name = "colUpdatedBy"
        Me.colUpdatedBy.ReadOnly = True
        Me.colUpdatedBy.Visible = False
        '
        'TotalHoursDataGridViewTextBoxColumn1
        '
        Me.TotalHoursDataGridViewTextBoxColumn1.DataPropertyName = "TotalHours"
        Me.TotalHoursDataGridViewTextBoxColumn1.HeaderText = "TotalHours"
        Me.TotalHoursDataGridViewTextBoxColumn1.Name = "TotalHoursDataGridViewTextBoxColumn1"
        Me.TotalHoursDataGridViewTextBoxColumn1.Visible = False
        '
        'IDDataGridViewTextBoxColumn1
        '
        Me.IDDataGridViewTextBoxColumn1.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn1.Name = "IDDataGridViewTextBoxColumn1"
        Me.IDDataGridViewTextBoxColumn1.Visible = False
        '
        'TSSIDDataGridViewTextBoxColumn1
        '
        Me.TSSIDDataGridViewTextBoxColumn1.DataPropertyName = "TSS_ID"
        Me.TSSIDDataGridViewTextBoxColumn1.HeaderText = "TSS_ID"
        Me.TSSIDDataGridViewTextBoxColumn1.Name = "TSSIDDataGridViewTextBoxColumn1"
        Me.TSSIDDataGridViewTextBoxColumn1.Visible = False
        '
        'InsertStfpIDDataGridViewTextBoxColumn1
        '
        Me.InsertStfpIDDataGridViewTextBoxColumn1.DataPropertyName = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn1.HeaderText = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn1.Name = "InsertStfpIDDataGridViewTextBoxColumn1"
        Me.InsertStfpIDDataGridViewTextBoxColumn1.Visible = False
        '
        'InsertDtDataGridViewTextBoxColumn1
        '
        Me.InsertDtDataGridViewTextBoxColumn1.DataPropertyName = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn1.HeaderText = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn1.Name = "InsertDtDataGridViewTextBoxColumn1"
        Me.InsertDtDataGridViewTextBoxColumn1.Visible = False
        '
        'ModifyStfpIDDataGridViewTextBoxColumn1
        '
        Me.ModifyStfpIDDataGridViewTextBoxColumn1.DataPropertyName = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn1.HeaderText = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn1.Name = "ModifyStfpIDDataGridViewTextBoxColumn1"
        Me.ModifyStfpIDDataGridViewTextBoxColumn1.Visible = False
        '
        'ModifyDtDataGridViewTextBoxColumn1
        '
        Me.ModifyDtDataGridViewTextBoxColumn1.DataPropertyName = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn1.HeaderText = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn1.Name = "ModifyDtDataGridViewTextBoxColumn1"
        Me.ModifyDtDataGridViewTextBoxColumn1.Visible = False
        '
        'IsNewDataGridViewCheckBoxColumn1
        '
        Me.IsNewDataGridViewCheckBoxColumn1.DataPropertyName = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn1.HeaderText = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn1.Name = "IsNewDataGridViewCheckBoxColumn1"
        Me.IsNewDataGridViewCheckBoxColumn1.ReadOnly = True
        Me.IsNewDataGridViewCheckBoxColumn1.Visible = False
        '
        'IsChangedDataGridViewCheckBoxColumn1
        '
        Me.IsChangedDataGridViewCheckBoxColumn1.DataPropertyName = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn1.HeaderText = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn1.Name = "IsChangedDataGridViewCheckBoxColumn1"
        Me.IsChangedDataGridViewCheckBoxColumn1.Visible = False
        '
        'OriginalValuesDataGridViewTextBoxColumn1
        '
        Me.OriginalValuesDataGridViewTextBoxColumn1.DataPropertyName = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn1.HeaderText = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn1.Name = "OriginalValuesDataGridViewTextBoxColumn1"
        Me.OriginalValuesDataGridViewTextBoxColumn1.Visible = False
        '
        'LocalModifiedDtDataGridViewTextBoxColumn1
        '
        Me.LocalModifiedDtDataGridViewTextBoxColumn1.DataPropertyName = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn1.HeaderText = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn1.Name = "LocalModifiedDtDataGridViewTextBoxColumn1"
        Me.LocalModifiedDtDataGridViewTextBoxColumn1.Visible = False
        '
        'LocalInsertDtDataGridViewTextBoxColumn1
        '
        Me.LocalInsertDtDataGridViewTextBoxColumn1.DataPropertyName = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn1.HeaderText = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn1.Name = "LocalInsertDtDataGridViewTextBoxColumn1"
        Me.LocalInsertDtDataGridViewTextBoxColumn1.Visible = False
        '
        'ModifiedUserNameDataGridViewTextBoxColumn1
        '
        Me.ModifiedUserNameDataGridViewTextBoxColumn1.DataPropertyName = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn1.HeaderText = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn1.Name = "ModifiedUserNameDataGridViewTextBoxColumn1"
        Me.ModifiedUserNameDataGridViewTextBoxColumn1.Visible = False
        '
        'ModifiedDateDataGridViewTextBoxColumn1
        '
        Me.ModifiedDateDataGridViewTextBoxColumn1.DataPropertyName = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn1.HeaderText = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn1.Name = "ModifiedDateDataGridViewTextBoxColumn1"
        Me.ModifiedDateDataGridViewTextBoxColumn1.Visible = False
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'bsActivity
        '
        '
        'OPStaffTimeStudyEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.grdTimeStudyActivitiesGrid)
        Me.Controls.Add(Me.cboLocalAgency)
        Me.Controls.Add(Me.txtNonScheduledContacts)
        Me.Controls.Add(Me.lblNonScheduledContacts)
        Me.Controls.Add(Me.lblDeadlineForSubmissionValue)
        Me.Controls.Add(Me.lblDeadlineForSubmission)
        Me.Controls.Add(Me.cboTimeStudyPeriod)
        Me.Controls.Add(Me.lblTimeStudyPeriod)
        Me.Controls.Add(Me.lblLocalAgencyValue)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.cboStaffPerson)
        Me.Controls.Add(Me.lblStaffPerson)
        Me.Controls.Add(Me.lblClientServicesValue)
        Me.Controls.Add(Me.lblNutritionEducationValue)
        Me.Controls.Add(Me.lblClientServices)
        Me.Controls.Add(Me.lblTotalHoursForDayValue)
        Me.Controls.Add(Me.lblAdministrationValue)
        Me.Controls.Add(Me.lblBreastfeedingValue)
        Me.Controls.Add(Me.lblAdministration)
        Me.Controls.Add(Me.lblBreastFeeding)
        Me.Controls.Add(Me.lblNutritionEducation)
        Me.Controls.Add(Me.lblHoursByCategory)
        Me.Controls.Add(Me.lblTotalHoursForDay)
        Me.Controls.Add(Me.lblTimeStudyActivitiesGrid)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.HeaderText = "Time Study Entry"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/Time_Study_Entry_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPStaffTimeStudyEntry"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.ViewName = "Time Study Entry"
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblTimeStudyActivitiesGrid, 0)
        Me.Controls.SetChildIndex(Me.lblTotalHoursForDay, 0)
        Me.Controls.SetChildIndex(Me.lblHoursByCategory, 0)
        Me.Controls.SetChildIndex(Me.lblNutritionEducation, 0)
        Me.Controls.SetChildIndex(Me.lblBreastFeeding, 0)
        Me.Controls.SetChildIndex(Me.lblAdministration, 0)
        Me.Controls.SetChildIndex(Me.lblBreastfeedingValue, 0)
        Me.Controls.SetChildIndex(Me.lblAdministrationValue, 0)
        Me.Controls.SetChildIndex(Me.lblTotalHoursForDayValue, 0)
        Me.Controls.SetChildIndex(Me.lblClientServices, 0)
        Me.Controls.SetChildIndex(Me.lblNutritionEducationValue, 0)
        Me.Controls.SetChildIndex(Me.lblClientServicesValue, 0)
        Me.Controls.SetChildIndex(Me.lblStaffPerson, 0)
        Me.Controls.SetChildIndex(Me.cboStaffPerson, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgencyValue, 0)
        Me.Controls.SetChildIndex(Me.lblTimeStudyPeriod, 0)
        Me.Controls.SetChildIndex(Me.cboTimeStudyPeriod, 0)
        Me.Controls.SetChildIndex(Me.lblDeadlineForSubmission, 0)
        Me.Controls.SetChildIndex(Me.lblDeadlineForSubmissionValue, 0)
        Me.Controls.SetChildIndex(Me.lblNonScheduledContacts, 0)
        Me.Controls.SetChildIndex(Me.txtNonScheduledContacts, 0)
        Me.Controls.SetChildIndex(Me.cboLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.grdTimeStudyActivitiesGrid, 0)
        CType(Me.bsTimeStudyStaff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsTimeStudyActivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsTimeStudy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTimeStudyActivitiesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsActivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents lblTimeStudyActivitiesGrid As System.Windows.Forms.Label
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents lblTotalHoursForDay As System.Windows.Forms.Label
    Friend WithEvents lblHoursByCategory As System.Windows.Forms.Label
    Friend WithEvents lblNutritionEducation As System.Windows.Forms.Label
    Friend WithEvents lblBreastFeeding As System.Windows.Forms.Label
    Friend WithEvents lblAdministrationValue As System.Windows.Forms.Label
    Friend WithEvents lblBreastfeedingValue As System.Windows.Forms.Label
    Friend WithEvents lblAdministration As System.Windows.Forms.Label
    Friend WithEvents lblNutritionEducationValue As System.Windows.Forms.Label
    Friend WithEvents lblClientServices As System.Windows.Forms.Label
    Friend WithEvents lblTotalHoursForDayValue As System.Windows.Forms.Label
    Friend WithEvents lblClientServicesValue As System.Windows.Forms.Label
    Friend WithEvents lblLocalAgencyValue As System.Windows.Forms.Label
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents cboStaffPerson As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblStaffPerson As System.Windows.Forms.Label
    Friend WithEvents lblDeadlineForSubmissionValue As System.Windows.Forms.Label
    Friend WithEvents lblDeadlineForSubmission As System.Windows.Forms.Label
    Friend WithEvents cboTimeStudyPeriod As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblTimeStudyPeriod As System.Windows.Forms.Label
    Friend WithEvents lblNonScheduledContacts As System.Windows.Forms.Label
    Friend WithEvents txtNonScheduledContacts As System.Windows.Forms.TextBox
    Friend WithEvents cboLocalAgency As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents bsTimeStudyStaff As System.Windows.Forms.BindingSource
    Friend WithEvents bsTimeStudy As System.Windows.Forms.BindingSource
    Friend WithEvents bsTimeStudyActivity As System.Windows.Forms.BindingSource
    Friend WithEvents grdTimeStudyActivitiesGrid As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents colActivity As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colHours As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colMinutes As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUpdatedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalHoursDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TSSIDDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedUserNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bsActivity As System.Windows.Forms.BindingSource

End Class
