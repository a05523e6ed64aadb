<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamSelectedPropertyListing
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblBegWard As System.Windows.Forms.Label
    Friend WithEvents lblEndWard As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblBegWard = New System.Windows.Forms.Label()
        Me.lblEndWard = New System.Windows.Forms.Label()
        Me.txtWardBeginning = New System.Windows.Forms.TextBox()
        Me.txtWardEnding = New System.Windows.Forms.TextBox()
        Me.gbStateCode = New System.Windows.Forms.GroupBox()
        Me.rbStateCode_Specific = New System.Windows.Forms.RadioButton()
        Me.rbStateCode_All = New System.Windows.Forms.RadioButton()
        Me.clbStateCode = New System.Windows.Forms.CheckedListBox()
        Me.gbStateExemptCode = New System.Windows.Forms.GroupBox()
        Me.rbStateExemptCode_All = New System.Windows.Forms.RadioButton()
        Me.rbStateExemptCode_Exempt = New System.Windows.Forms.RadioButton()
        Me.rbStateExemptCode_Taxable = New System.Windows.Forms.RadioButton()
        Me.gbAssessorGroup = New System.Windows.Forms.GroupBox()
        Me.rbAssessorGroup_Specific = New System.Windows.Forms.RadioButton()
        Me.rbAssessorGroup_All = New System.Windows.Forms.RadioButton()
        Me.clbAssessorGroup = New System.Windows.Forms.CheckedListBox()
        Me.gbLot = New System.Windows.Forms.GroupBox()
        Me.rbLot_All = New System.Windows.Forms.RadioButton()
        Me.rbLot_Improved = New System.Windows.Forms.RadioButton()
        Me.rbLot_Vacant = New System.Windows.Forms.RadioButton()
        Me.gbOrderDataBy = New System.Windows.Forms.GroupBox()
        Me.rbOrderDataBy_AssessorCode = New System.Windows.Forms.RadioButton()
        Me.rbOrderDataBy_AssessmentGroup = New System.Windows.Forms.RadioButton()
        Me.rbOrderDataBy_WSBL = New System.Windows.Forms.RadioButton()
        Me.gbLandUseGroupCode = New System.Windows.Forms.GroupBox()
        Me.rbLandUseGroupCode_Specific = New System.Windows.Forms.RadioButton()
        Me.rbLandUseGroupCode_All = New System.Windows.Forms.RadioButton()
        Me.clbLandUseGroupCode = New System.Windows.Forms.CheckedListBox()
        Me.gbLandGroupCode = New System.Windows.Forms.GroupBox()
        Me.rbLandUseCode_Specific = New System.Windows.Forms.RadioButton()
        Me.rbLandUseCode_All = New System.Windows.Forms.RadioButton()
        Me.clbLandUseCode = New System.Windows.Forms.CheckedListBox()
        Me.gbHomeOwnerCode = New System.Windows.Forms.GroupBox()
        Me.rbHomeOwnerCode_Specific = New System.Windows.Forms.RadioButton()
        Me.rbHomeOwnerCode_All = New System.Windows.Forms.RadioButton()
        Me.clbHomeOwnerCode = New System.Windows.Forms.CheckedListBox()
        Me.gbAddressSearch = New System.Windows.Forms.GroupBox()
        Me.cmbStreetSuffix = New System.Windows.Forms.ComboBox()
        Me.cmbStreetDirection = New System.Windows.Forms.ComboBox()
        Me.txtStreetName = New System.Windows.Forms.TextBox()
        Me.lblStreetSuffix = New System.Windows.Forms.Label()
        Me.lblStreetName = New System.Windows.Forms.Label()
        Me.lblStreetDirection = New System.Windows.Forms.Label()
        Me.txtEndingStreetNumber = New System.Windows.Forms.TextBox()
        Me.txtBeginningStreetNumber = New System.Windows.Forms.TextBox()
        Me.lblEndingStreetNumber = New System.Windows.Forms.Label()
        Me.lblBeginingStreetNumber = New System.Windows.Forms.Label()
        Me.gbWard = New System.Windows.Forms.GroupBox()
        Me.gbStateCode.SuspendLayout()
        Me.gbStateExemptCode.SuspendLayout()
        Me.gbAssessorGroup.SuspendLayout()
        Me.gbLot.SuspendLayout()
        Me.gbOrderDataBy.SuspendLayout()
        Me.gbLandUseGroupCode.SuspendLayout()
        Me.gbLandGroupCode.SuspendLayout()
        Me.gbHomeOwnerCode.SuspendLayout()
        Me.gbAddressSearch.SuspendLayout()
        Me.gbWard.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBegWard
        '
        Me.lblBegWard.Location = New System.Drawing.Point(24, 24)
        Me.lblBegWard.Name = "lblBegWard"
        Me.lblBegWard.Size = New System.Drawing.Size(56, 16)
        Me.lblBegWard.TabIndex = 0
        Me.lblBegWard.Text = "Beginning"
        '
        'lblEndWard
        '
        Me.lblEndWard.Location = New System.Drawing.Point(24, 48)
        Me.lblEndWard.Name = "lblEndWard"
        Me.lblEndWard.Size = New System.Drawing.Size(48, 16)
        Me.lblEndWard.TabIndex = 1
        Me.lblEndWard.Text = "Ending "
        '
        'txtWardBeginning
        '
        Me.txtWardBeginning.Location = New System.Drawing.Point(80, 16)
        Me.txtWardBeginning.Name = "txtWardBeginning"
        Me.txtWardBeginning.Size = New System.Drawing.Size(40, 20)
        Me.txtWardBeginning.TabIndex = 29
        Me.txtWardBeginning.Text = ""
        '
        'txtWardEnding
        '
        Me.txtWardEnding.Location = New System.Drawing.Point(80, 40)
        Me.txtWardEnding.Name = "txtWardEnding"
        Me.txtWardEnding.Size = New System.Drawing.Size(40, 20)
        Me.txtWardEnding.TabIndex = 30
        Me.txtWardEnding.Text = ""
        '
        'gbStateCode
        '
        Me.gbStateCode.Controls.Add(Me.rbStateCode_Specific)
        Me.gbStateCode.Controls.Add(Me.rbStateCode_All)
        Me.gbStateCode.Controls.Add(Me.clbStateCode)
        Me.gbStateCode.Location = New System.Drawing.Point(32, 8)
        Me.gbStateCode.Name = "gbStateCode"
        Me.gbStateCode.Size = New System.Drawing.Size(248, 88)
        Me.gbStateCode.TabIndex = 0
        Me.gbStateCode.TabStop = False
        Me.gbStateCode.Text = "State Code"
        '
        'rbStateCode_Specific
        '
        Me.rbStateCode_Specific.Location = New System.Drawing.Point(16, 32)
        Me.rbStateCode_Specific.Name = "rbStateCode_Specific"
        Me.rbStateCode_Specific.Size = New System.Drawing.Size(64, 16)
        Me.rbStateCode_Specific.TabIndex = 2
        Me.rbStateCode_Specific.Text = "Specific"
        '
        'rbStateCode_All
        '
        Me.rbStateCode_All.Location = New System.Drawing.Point(16, 16)
        Me.rbStateCode_All.Name = "rbStateCode_All"
        Me.rbStateCode_All.Size = New System.Drawing.Size(53, 16)
        Me.rbStateCode_All.TabIndex = 1
        Me.rbStateCode_All.Text = "All"
        '
        'clbStateCode
        '
        Me.clbStateCode.CheckOnClick = True
        Me.clbStateCode.Location = New System.Drawing.Point(80, 16)
        Me.clbStateCode.Name = "clbStateCode"
        Me.clbStateCode.Size = New System.Drawing.Size(160, 64)
        Me.clbStateCode.TabIndex = 3
        '
        'gbStateExemptCode
        '
        Me.gbStateExemptCode.Controls.Add(Me.rbStateExemptCode_All)
        Me.gbStateExemptCode.Controls.Add(Me.rbStateExemptCode_Exempt)
        Me.gbStateExemptCode.Controls.Add(Me.rbStateExemptCode_Taxable)
        Me.gbStateExemptCode.Location = New System.Drawing.Point(304, 8)
        Me.gbStateExemptCode.Name = "gbStateExemptCode"
        Me.gbStateExemptCode.Size = New System.Drawing.Size(248, 88)
        Me.gbStateExemptCode.TabIndex = 4
        Me.gbStateExemptCode.TabStop = False
        Me.gbStateExemptCode.Text = "State Exempt Code"
        '
        'rbStateExemptCode_All
        '
        Me.rbStateExemptCode_All.Location = New System.Drawing.Point(16, 16)
        Me.rbStateExemptCode_All.Name = "rbStateExemptCode_All"
        Me.rbStateExemptCode_All.Size = New System.Drawing.Size(128, 16)
        Me.rbStateExemptCode_All.TabIndex = 5
        Me.rbStateExemptCode_All.Text = "All"
        '
        'rbStateExemptCode_Exempt
        '
        Me.rbStateExemptCode_Exempt.Location = New System.Drawing.Point(16, 48)
        Me.rbStateExemptCode_Exempt.Name = "rbStateExemptCode_Exempt"
        Me.rbStateExemptCode_Exempt.Size = New System.Drawing.Size(112, 16)
        Me.rbStateExemptCode_Exempt.TabIndex = 7
        Me.rbStateExemptCode_Exempt.Text = "Exempt"
        '
        'rbStateExemptCode_Taxable
        '
        Me.rbStateExemptCode_Taxable.Location = New System.Drawing.Point(16, 32)
        Me.rbStateExemptCode_Taxable.Name = "rbStateExemptCode_Taxable"
        Me.rbStateExemptCode_Taxable.Size = New System.Drawing.Size(128, 16)
        Me.rbStateExemptCode_Taxable.TabIndex = 6
        Me.rbStateExemptCode_Taxable.Text = "Taxable"
        '
        'gbAssessorGroup
        '
        Me.gbAssessorGroup.Controls.Add(Me.rbAssessorGroup_Specific)
        Me.gbAssessorGroup.Controls.Add(Me.rbAssessorGroup_All)
        Me.gbAssessorGroup.Controls.Add(Me.clbAssessorGroup)
        Me.gbAssessorGroup.Location = New System.Drawing.Point(32, 96)
        Me.gbAssessorGroup.Name = "gbAssessorGroup"
        Me.gbAssessorGroup.Size = New System.Drawing.Size(248, 88)
        Me.gbAssessorGroup.TabIndex = 8
        Me.gbAssessorGroup.TabStop = False
        Me.gbAssessorGroup.Text = "Assessor Group"
        '
        'rbAssessorGroup_Specific
        '
        Me.rbAssessorGroup_Specific.Location = New System.Drawing.Point(16, 32)
        Me.rbAssessorGroup_Specific.Name = "rbAssessorGroup_Specific"
        Me.rbAssessorGroup_Specific.Size = New System.Drawing.Size(64, 16)
        Me.rbAssessorGroup_Specific.TabIndex = 10
        Me.rbAssessorGroup_Specific.Text = "Specific"
        '
        'rbAssessorGroup_All
        '
        Me.rbAssessorGroup_All.Location = New System.Drawing.Point(16, 16)
        Me.rbAssessorGroup_All.Name = "rbAssessorGroup_All"
        Me.rbAssessorGroup_All.Size = New System.Drawing.Size(64, 16)
        Me.rbAssessorGroup_All.TabIndex = 9
        Me.rbAssessorGroup_All.Text = "All"
        '
        'clbAssessorGroup
        '
        Me.clbAssessorGroup.CheckOnClick = True
        Me.clbAssessorGroup.Location = New System.Drawing.Point(80, 16)
        Me.clbAssessorGroup.Name = "clbAssessorGroup"
        Me.clbAssessorGroup.Size = New System.Drawing.Size(160, 64)
        Me.clbAssessorGroup.TabIndex = 11
        '
        'gbLot
        '
        Me.gbLot.Controls.Add(Me.rbLot_All)
        Me.gbLot.Controls.Add(Me.rbLot_Improved)
        Me.gbLot.Controls.Add(Me.rbLot_Vacant)
        Me.gbLot.Location = New System.Drawing.Point(304, 96)
        Me.gbLot.Name = "gbLot"
        Me.gbLot.Size = New System.Drawing.Size(248, 88)
        Me.gbLot.TabIndex = 12
        Me.gbLot.TabStop = False
        Me.gbLot.Text = "Lot"
        '
        'rbLot_All
        '
        Me.rbLot_All.Location = New System.Drawing.Point(16, 16)
        Me.rbLot_All.Name = "rbLot_All"
        Me.rbLot_All.Size = New System.Drawing.Size(136, 16)
        Me.rbLot_All.TabIndex = 13
        Me.rbLot_All.Text = "All"
        '
        'rbLot_Improved
        '
        Me.rbLot_Improved.Location = New System.Drawing.Point(16, 48)
        Me.rbLot_Improved.Name = "rbLot_Improved"
        Me.rbLot_Improved.Size = New System.Drawing.Size(104, 16)
        Me.rbLot_Improved.TabIndex = 15
        Me.rbLot_Improved.Text = "Improved"
        '
        'rbLot_Vacant
        '
        Me.rbLot_Vacant.Location = New System.Drawing.Point(16, 32)
        Me.rbLot_Vacant.Name = "rbLot_Vacant"
        Me.rbLot_Vacant.Size = New System.Drawing.Size(88, 16)
        Me.rbLot_Vacant.TabIndex = 14
        Me.rbLot_Vacant.Text = "Vacant"
        '
        'gbOrderDataBy
        '
        Me.gbOrderDataBy.Controls.Add(Me.rbOrderDataBy_AssessorCode)
        Me.gbOrderDataBy.Controls.Add(Me.rbOrderDataBy_AssessmentGroup)
        Me.gbOrderDataBy.Controls.Add(Me.rbOrderDataBy_WSBL)
        Me.gbOrderDataBy.Location = New System.Drawing.Point(32, 488)
        Me.gbOrderDataBy.Name = "gbOrderDataBy"
        Me.gbOrderDataBy.Size = New System.Drawing.Size(472, 72)
        Me.gbOrderDataBy.TabIndex = 37
        Me.gbOrderDataBy.TabStop = False
        Me.gbOrderDataBy.Text = "Order Data By"
        '
        'rbOrderDataBy_AssessorCode
        '
        Me.rbOrderDataBy_AssessorCode.Location = New System.Drawing.Point(24, 48)
        Me.rbOrderDataBy_AssessorCode.Name = "rbOrderDataBy_AssessorCode"
        Me.rbOrderDataBy_AssessorCode.Size = New System.Drawing.Size(384, 16)
        Me.rbOrderDataBy_AssessorCode.TabIndex = 40
        Me.rbOrderDataBy_AssessorCode.Text = "Assessment Group, Assessor Code, Ward, Section, Block, Lot"
        '
        'rbOrderDataBy_AssessmentGroup
        '
        Me.rbOrderDataBy_AssessmentGroup.Location = New System.Drawing.Point(24, 32)
        Me.rbOrderDataBy_AssessmentGroup.Name = "rbOrderDataBy_AssessmentGroup"
        Me.rbOrderDataBy_AssessmentGroup.Size = New System.Drawing.Size(384, 16)
        Me.rbOrderDataBy_AssessmentGroup.TabIndex = 39
        Me.rbOrderDataBy_AssessmentGroup.Text = "Assessment Group, Ward, Section, Block, Lot"
        '
        'rbOrderDataBy_WSBL
        '
        Me.rbOrderDataBy_WSBL.Location = New System.Drawing.Point(24, 16)
        Me.rbOrderDataBy_WSBL.Name = "rbOrderDataBy_WSBL"
        Me.rbOrderDataBy_WSBL.Size = New System.Drawing.Size(384, 16)
        Me.rbOrderDataBy_WSBL.TabIndex = 38
        Me.rbOrderDataBy_WSBL.Text = "Ward, Section, Block, Lot"
        '
        'gbLandUseGroupCode
        '
        Me.gbLandUseGroupCode.Controls.Add(Me.rbLandUseGroupCode_Specific)
        Me.gbLandUseGroupCode.Controls.Add(Me.rbLandUseGroupCode_All)
        Me.gbLandUseGroupCode.Controls.Add(Me.clbLandUseGroupCode)
        Me.gbLandUseGroupCode.Location = New System.Drawing.Point(32, 184)
        Me.gbLandUseGroupCode.Name = "gbLandUseGroupCode"
        Me.gbLandUseGroupCode.Size = New System.Drawing.Size(248, 88)
        Me.gbLandUseGroupCode.TabIndex = 16
        Me.gbLandUseGroupCode.TabStop = False
        Me.gbLandUseGroupCode.Text = "Land Use Group Code"
        '
        'rbLandUseGroupCode_Specific
        '
        Me.rbLandUseGroupCode_Specific.Location = New System.Drawing.Point(16, 32)
        Me.rbLandUseGroupCode_Specific.Name = "rbLandUseGroupCode_Specific"
        Me.rbLandUseGroupCode_Specific.Size = New System.Drawing.Size(64, 16)
        Me.rbLandUseGroupCode_Specific.TabIndex = 18
        Me.rbLandUseGroupCode_Specific.Text = "Specific"
        '
        'rbLandUseGroupCode_All
        '
        Me.rbLandUseGroupCode_All.Location = New System.Drawing.Point(16, 16)
        Me.rbLandUseGroupCode_All.Name = "rbLandUseGroupCode_All"
        Me.rbLandUseGroupCode_All.Size = New System.Drawing.Size(64, 16)
        Me.rbLandUseGroupCode_All.TabIndex = 17
        Me.rbLandUseGroupCode_All.Text = "All"
        '
        'clbLandUseGroupCode
        '
        Me.clbLandUseGroupCode.CheckOnClick = True
        Me.clbLandUseGroupCode.Location = New System.Drawing.Point(80, 16)
        Me.clbLandUseGroupCode.Name = "clbLandUseGroupCode"
        Me.clbLandUseGroupCode.Size = New System.Drawing.Size(160, 64)
        Me.clbLandUseGroupCode.TabIndex = 19
        '
        'gbLandGroupCode
        '
        Me.gbLandGroupCode.Controls.Add(Me.rbLandUseCode_Specific)
        Me.gbLandGroupCode.Controls.Add(Me.rbLandUseCode_All)
        Me.gbLandGroupCode.Controls.Add(Me.clbLandUseCode)
        Me.gbLandGroupCode.Location = New System.Drawing.Point(304, 184)
        Me.gbLandGroupCode.Name = "gbLandGroupCode"
        Me.gbLandGroupCode.Size = New System.Drawing.Size(248, 88)
        Me.gbLandGroupCode.TabIndex = 20
        Me.gbLandGroupCode.TabStop = False
        Me.gbLandGroupCode.Text = "Land Use Code"
        '
        'rbLandUseCode_Specific
        '
        Me.rbLandUseCode_Specific.Location = New System.Drawing.Point(16, 32)
        Me.rbLandUseCode_Specific.Name = "rbLandUseCode_Specific"
        Me.rbLandUseCode_Specific.Size = New System.Drawing.Size(64, 16)
        Me.rbLandUseCode_Specific.TabIndex = 22
        Me.rbLandUseCode_Specific.Text = "Specific"
        '
        'rbLandUseCode_All
        '
        Me.rbLandUseCode_All.Location = New System.Drawing.Point(16, 16)
        Me.rbLandUseCode_All.Name = "rbLandUseCode_All"
        Me.rbLandUseCode_All.Size = New System.Drawing.Size(64, 16)
        Me.rbLandUseCode_All.TabIndex = 21
        Me.rbLandUseCode_All.Text = "All"
        '
        'clbLandUseCode
        '
        Me.clbLandUseCode.CheckOnClick = True
        Me.clbLandUseCode.Location = New System.Drawing.Point(80, 16)
        Me.clbLandUseCode.Name = "clbLandUseCode"
        Me.clbLandUseCode.Size = New System.Drawing.Size(160, 64)
        Me.clbLandUseCode.TabIndex = 23
        '
        'gbHomeOwnerCode
        '
        Me.gbHomeOwnerCode.Controls.Add(Me.rbHomeOwnerCode_Specific)
        Me.gbHomeOwnerCode.Controls.Add(Me.rbHomeOwnerCode_All)
        Me.gbHomeOwnerCode.Controls.Add(Me.clbHomeOwnerCode)
        Me.gbHomeOwnerCode.Location = New System.Drawing.Point(32, 272)
        Me.gbHomeOwnerCode.Name = "gbHomeOwnerCode"
        Me.gbHomeOwnerCode.Size = New System.Drawing.Size(248, 88)
        Me.gbHomeOwnerCode.TabIndex = 24
        Me.gbHomeOwnerCode.TabStop = False
        Me.gbHomeOwnerCode.Text = "Home Owner Code"
        '
        'rbHomeOwnerCode_Specific
        '
        Me.rbHomeOwnerCode_Specific.Location = New System.Drawing.Point(16, 32)
        Me.rbHomeOwnerCode_Specific.Name = "rbHomeOwnerCode_Specific"
        Me.rbHomeOwnerCode_Specific.Size = New System.Drawing.Size(64, 16)
        Me.rbHomeOwnerCode_Specific.TabIndex = 26
        Me.rbHomeOwnerCode_Specific.Text = "Specific"
        '
        'rbHomeOwnerCode_All
        '
        Me.rbHomeOwnerCode_All.Location = New System.Drawing.Point(16, 16)
        Me.rbHomeOwnerCode_All.Name = "rbHomeOwnerCode_All"
        Me.rbHomeOwnerCode_All.Size = New System.Drawing.Size(64, 16)
        Me.rbHomeOwnerCode_All.TabIndex = 25
        Me.rbHomeOwnerCode_All.Text = "All"
        '
        'clbHomeOwnerCode
        '
        Me.clbHomeOwnerCode.CheckOnClick = True
        Me.clbHomeOwnerCode.Location = New System.Drawing.Point(80, 16)
        Me.clbHomeOwnerCode.Name = "clbHomeOwnerCode"
        Me.clbHomeOwnerCode.Size = New System.Drawing.Size(160, 64)
        Me.clbHomeOwnerCode.TabIndex = 27
        '
        'gbAddressSearch
        '
        Me.gbAddressSearch.Controls.Add(Me.cmbStreetSuffix)
        Me.gbAddressSearch.Controls.Add(Me.cmbStreetDirection)
        Me.gbAddressSearch.Controls.Add(Me.txtStreetName)
        Me.gbAddressSearch.Controls.Add(Me.lblStreetSuffix)
        Me.gbAddressSearch.Controls.Add(Me.lblStreetName)
        Me.gbAddressSearch.Controls.Add(Me.lblStreetDirection)
        Me.gbAddressSearch.Controls.Add(Me.txtEndingStreetNumber)
        Me.gbAddressSearch.Controls.Add(Me.txtBeginningStreetNumber)
        Me.gbAddressSearch.Controls.Add(Me.lblEndingStreetNumber)
        Me.gbAddressSearch.Controls.Add(Me.lblBeginingStreetNumber)
        Me.gbAddressSearch.Location = New System.Drawing.Point(32, 360)
        Me.gbAddressSearch.Name = "gbAddressSearch"
        Me.gbAddressSearch.Size = New System.Drawing.Size(520, 120)
        Me.gbAddressSearch.TabIndex = 31
        Me.gbAddressSearch.TabStop = False
        Me.gbAddressSearch.Text = "Address Search"
        '
        'cmbStreetSuffix
        '
        Me.cmbStreetSuffix.Location = New System.Drawing.Point(144, 88)
        Me.cmbStreetSuffix.Name = "cmbStreetSuffix"
        Me.cmbStreetSuffix.Size = New System.Drawing.Size(112, 21)
        Me.cmbStreetSuffix.TabIndex = 36
        '
        'cmbStreetDirection
        '
        Me.cmbStreetDirection.Location = New System.Drawing.Point(144, 40)
        Me.cmbStreetDirection.Name = "cmbStreetDirection"
        Me.cmbStreetDirection.Size = New System.Drawing.Size(112, 21)
        Me.cmbStreetDirection.TabIndex = 34
        '
        'txtStreetName
        '
        Me.txtStreetName.Location = New System.Drawing.Point(144, 64)
        Me.txtStreetName.Name = "txtStreetName"
        Me.txtStreetName.Size = New System.Drawing.Size(232, 20)
        Me.txtStreetName.TabIndex = 35
        Me.txtStreetName.Text = ""
        '
        'lblStreetSuffix
        '
        Me.lblStreetSuffix.Location = New System.Drawing.Point(16, 96)
        Me.lblStreetSuffix.Name = "lblStreetSuffix"
        Me.lblStreetSuffix.Size = New System.Drawing.Size(88, 16)
        Me.lblStreetSuffix.TabIndex = 6
        Me.lblStreetSuffix.Text = "Street Suffix"
        '
        'lblStreetName
        '
        Me.lblStreetName.Location = New System.Drawing.Point(16, 72)
        Me.lblStreetName.Name = "lblStreetName"
        Me.lblStreetName.Size = New System.Drawing.Size(88, 16)
        Me.lblStreetName.TabIndex = 5
        Me.lblStreetName.Text = "Street Name"
        '
        'lblStreetDirection
        '
        Me.lblStreetDirection.Location = New System.Drawing.Point(16, 48)
        Me.lblStreetDirection.Name = "lblStreetDirection"
        Me.lblStreetDirection.Size = New System.Drawing.Size(120, 24)
        Me.lblStreetDirection.TabIndex = 4
        Me.lblStreetDirection.Text = "Street Direction"
        '
        'txtEndingStreetNumber
        '
        Me.txtEndingStreetNumber.Location = New System.Drawing.Point(312, 16)
        Me.txtEndingStreetNumber.Name = "txtEndingStreetNumber"
        Me.txtEndingStreetNumber.Size = New System.Drawing.Size(48, 20)
        Me.txtEndingStreetNumber.TabIndex = 33
        Me.txtEndingStreetNumber.Text = ""
        '
        'txtBeginningStreetNumber
        '
        Me.txtBeginningStreetNumber.Location = New System.Drawing.Point(144, 16)
        Me.txtBeginningStreetNumber.Name = "txtBeginningStreetNumber"
        Me.txtBeginningStreetNumber.Size = New System.Drawing.Size(48, 20)
        Me.txtBeginningStreetNumber.TabIndex = 32
        Me.txtBeginningStreetNumber.Text = ""
        '
        'lblEndingStreetNumber
        '
        Me.lblEndingStreetNumber.Location = New System.Drawing.Point(200, 24)
        Me.lblEndingStreetNumber.Name = "lblEndingStreetNumber"
        Me.lblEndingStreetNumber.Size = New System.Drawing.Size(120, 16)
        Me.lblEndingStreetNumber.TabIndex = 1
        Me.lblEndingStreetNumber.Text = "Ending Street Number"
        '
        'lblBeginingStreetNumber
        '
        Me.lblBeginingStreetNumber.Location = New System.Drawing.Point(16, 24)
        Me.lblBeginingStreetNumber.Name = "lblBeginingStreetNumber"
        Me.lblBeginingStreetNumber.Size = New System.Drawing.Size(136, 16)
        Me.lblBeginingStreetNumber.TabIndex = 0
        Me.lblBeginingStreetNumber.Text = "Beginning Street Number"
        '
        'gbWard
        '
        Me.gbWard.Controls.Add(Me.lblBegWard)
        Me.gbWard.Controls.Add(Me.txtWardBeginning)
        Me.gbWard.Controls.Add(Me.lblEndWard)
        Me.gbWard.Controls.Add(Me.txtWardEnding)
        Me.gbWard.Location = New System.Drawing.Point(304, 272)
        Me.gbWard.Name = "gbWard"
        Me.gbWard.Size = New System.Drawing.Size(248, 88)
        Me.gbWard.TabIndex = 28
        Me.gbWard.TabStop = False
        Me.gbWard.Text = "Ward"
        '
        'MVPparamSelectedPropertyListing
        '
        Me.Controls.Add(Me.gbWard)
        Me.Controls.Add(Me.gbAddressSearch)
        Me.Controls.Add(Me.gbHomeOwnerCode)
        Me.Controls.Add(Me.gbLandGroupCode)
        Me.Controls.Add(Me.gbLandUseGroupCode)
        Me.Controls.Add(Me.gbOrderDataBy)
        Me.Controls.Add(Me.gbLot)
        Me.Controls.Add(Me.gbAssessorGroup)
        Me.Controls.Add(Me.gbStateExemptCode)
        Me.Controls.Add(Me.gbStateCode)
        Me.Name = "MVPparamSelectedPropertyListing"
        Me.Size = New System.Drawing.Size(616, 584)
        Me.gbStateCode.ResumeLayout(False)
        Me.gbStateExemptCode.ResumeLayout(False)
        Me.gbAssessorGroup.ResumeLayout(False)
        Me.gbLot.ResumeLayout(False)
        Me.gbOrderDataBy.ResumeLayout(False)
        Me.gbLandUseGroupCode.ResumeLayout(False)
        Me.gbLandGroupCode.ResumeLayout(False)
        Me.gbHomeOwnerCode.ResumeLayout(False)
        Me.gbAddressSearch.ResumeLayout(False)
        Me.gbWard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbStateCode As System.Windows.Forms.GroupBox
    Friend WithEvents gbStateExemptCode As System.Windows.Forms.GroupBox
    Friend WithEvents rbStateExemptCode_Taxable As System.Windows.Forms.RadioButton
    Friend WithEvents rbStateExemptCode_Exempt As System.Windows.Forms.RadioButton
    Friend WithEvents gbAssessorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents gbLot As System.Windows.Forms.GroupBox
    Friend WithEvents rbLot_Vacant As System.Windows.Forms.RadioButton
    Friend WithEvents rbLot_Improved As System.Windows.Forms.RadioButton
    Friend WithEvents gbOrderDataBy As System.Windows.Forms.GroupBox
    Friend WithEvents rbOrderDataBy_AssessorCode As System.Windows.Forms.RadioButton
    Friend WithEvents gbLandUseGroupCode As System.Windows.Forms.GroupBox
    Friend WithEvents gbLandGroupCode As System.Windows.Forms.GroupBox
    Friend WithEvents gbHomeOwnerCode As System.Windows.Forms.GroupBox
    Friend WithEvents gbAddressSearch As System.Windows.Forms.GroupBox
    Friend WithEvents lblBeginingStreetNumber As System.Windows.Forms.Label
    Friend WithEvents lblEndingStreetNumber As System.Windows.Forms.Label
    Friend WithEvents txtEndingStreetNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblStreetDirection As System.Windows.Forms.Label
    Friend WithEvents lblStreetName As System.Windows.Forms.Label
    Friend WithEvents lblStreetSuffix As System.Windows.Forms.Label
    Friend WithEvents txtStreetName As System.Windows.Forms.TextBox
    Friend WithEvents gbWard As System.Windows.Forms.GroupBox
    Friend WithEvents cmbStreetDirection As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStreetSuffix As System.Windows.Forms.ComboBox
    Friend WithEvents clbStateCode As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbAssessorGroup As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbLandUseGroupCode As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbLandUseCode As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbHomeOwnerCode As System.Windows.Forms.CheckedListBox
    Friend WithEvents rbStateExemptCode_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbLot_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrderDataBy_WSBL As System.Windows.Forms.RadioButton
    Friend WithEvents rbStateCode_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbStateCode_Specific As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandUseGroupCode_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandUseGroupCode_Specific As System.Windows.Forms.RadioButton
    Friend WithEvents rbHomeOwnerCode_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbHomeOwnerCode_Specific As System.Windows.Forms.RadioButton
    Friend WithEvents rbAssessorGroup_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbAssessorGroup_Specific As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandUseCode_All As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandUseCode_Specific As System.Windows.Forms.RadioButton
    Friend WithEvents txtWardBeginning As System.Windows.Forms.TextBox
    Friend WithEvents txtWardEnding As System.Windows.Forms.TextBox
    Friend WithEvents txtBeginningStreetNumber As System.Windows.Forms.TextBox
    Friend WithEvents rbOrderDataBy_AssessmentGroup As System.Windows.Forms.RadioButton

End Class
