Partial Class dlgRegisterStatus
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRegisterStatus))
        Me.lblStateDescription0 = New System.Windows.Forms.Label()
        Me.erpRegisteStatus = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cboState0 = New System.Windows.Forms.CheckBox()
        Me.lblBitDescription0 = New System.Windows.Forms.Label()
        Me.lblBit0 = New System.Windows.Forms.Label()
        Me.lblBitHeading1 = New System.Windows.Forms.Label()
        Me.lblBitDescriptionHeading1 = New System.Windows.Forms.Label()
        Me.lblStateHeading1 = New System.Windows.Forms.Label()
        Me.lblStateDescriptionHeading1 = New System.Windows.Forms.Label()
        Me.lblBit1 = New System.Windows.Forms.Label()
        Me.lblBitDescription1 = New System.Windows.Forms.Label()
        Me.cboState1 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription1 = New System.Windows.Forms.Label()
        Me.lblBit3 = New System.Windows.Forms.Label()
        Me.lblBitDescription3 = New System.Windows.Forms.Label()
        Me.cboState3 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription3 = New System.Windows.Forms.Label()
        Me.lblBit2 = New System.Windows.Forms.Label()
        Me.lblBitDescription2 = New System.Windows.Forms.Label()
        Me.cboState2 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription2 = New System.Windows.Forms.Label()
        Me.lblBit7 = New System.Windows.Forms.Label()
        Me.lblBitDescription7 = New System.Windows.Forms.Label()
        Me.cboState7 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription7 = New System.Windows.Forms.Label()
        Me.lblBit6 = New System.Windows.Forms.Label()
        Me.lblBitDescription6 = New System.Windows.Forms.Label()
        Me.cboState6 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription6 = New System.Windows.Forms.Label()
        Me.lblBit5 = New System.Windows.Forms.Label()
        Me.lblBitDescription5 = New System.Windows.Forms.Label()
        Me.cboState5 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription5 = New System.Windows.Forms.Label()
        Me.lblBit4 = New System.Windows.Forms.Label()
        Me.lblBitDescription4 = New System.Windows.Forms.Label()
        Me.cboState4 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription4 = New System.Windows.Forms.Label()
        Me.lblBit15 = New System.Windows.Forms.Label()
        Me.lblBitDescription15 = New System.Windows.Forms.Label()
        Me.cboState15 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription15 = New System.Windows.Forms.Label()
        Me.lblBit14 = New System.Windows.Forms.Label()
        Me.lblBitDescription14 = New System.Windows.Forms.Label()
        Me.cboState14 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription14 = New System.Windows.Forms.Label()
        Me.lblBit13 = New System.Windows.Forms.Label()
        Me.lblBitDescription13 = New System.Windows.Forms.Label()
        Me.cboState13 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription13 = New System.Windows.Forms.Label()
        Me.lblBit12 = New System.Windows.Forms.Label()
        Me.lblBitDescription12 = New System.Windows.Forms.Label()
        Me.cboState12 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription12 = New System.Windows.Forms.Label()
        Me.lblBit11 = New System.Windows.Forms.Label()
        Me.lblBitDescription11 = New System.Windows.Forms.Label()
        Me.cboState11 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription11 = New System.Windows.Forms.Label()
        Me.lblBit10 = New System.Windows.Forms.Label()
        Me.lblBitDescription10 = New System.Windows.Forms.Label()
        Me.cboState10 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription10 = New System.Windows.Forms.Label()
        Me.lblBit9 = New System.Windows.Forms.Label()
        Me.lblBitDescription9 = New System.Windows.Forms.Label()
        Me.cboState9 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription9 = New System.Windows.Forms.Label()
        Me.lblBit8 = New System.Windows.Forms.Label()
        Me.lblBitDescription8 = New System.Windows.Forms.Label()
        Me.cboState8 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription8 = New System.Windows.Forms.Label()
        Me.lblBit31 = New System.Windows.Forms.Label()
        Me.lblBitDescription31 = New System.Windows.Forms.Label()
        Me.cboState31 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription31 = New System.Windows.Forms.Label()
        Me.lblBit30 = New System.Windows.Forms.Label()
        Me.lblBitDescription30 = New System.Windows.Forms.Label()
        Me.cboState30 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription30 = New System.Windows.Forms.Label()
        Me.lblBit29 = New System.Windows.Forms.Label()
        Me.lblBitDescription29 = New System.Windows.Forms.Label()
        Me.cboState29 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription29 = New System.Windows.Forms.Label()
        Me.lblBit28 = New System.Windows.Forms.Label()
        Me.lblBitDescription28 = New System.Windows.Forms.Label()
        Me.cboState28 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription28 = New System.Windows.Forms.Label()
        Me.lblBit27 = New System.Windows.Forms.Label()
        Me.lblBitDescription27 = New System.Windows.Forms.Label()
        Me.cboState27 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription27 = New System.Windows.Forms.Label()
        Me.lblBit26 = New System.Windows.Forms.Label()
        Me.lblBitDescription26 = New System.Windows.Forms.Label()
        Me.cboState26 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription26 = New System.Windows.Forms.Label()
        Me.lblBit25 = New System.Windows.Forms.Label()
        Me.lblBitDescription25 = New System.Windows.Forms.Label()
        Me.cboState25 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription25 = New System.Windows.Forms.Label()
        Me.lblBit24 = New System.Windows.Forms.Label()
        Me.lblBitDescription24 = New System.Windows.Forms.Label()
        Me.cboState24 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription24 = New System.Windows.Forms.Label()
        Me.lblBit23 = New System.Windows.Forms.Label()
        Me.lblBitDescription23 = New System.Windows.Forms.Label()
        Me.cboState23 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription23 = New System.Windows.Forms.Label()
        Me.lblBit22 = New System.Windows.Forms.Label()
        Me.lblBitDescription22 = New System.Windows.Forms.Label()
        Me.cboState22 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription22 = New System.Windows.Forms.Label()
        Me.lblBit21 = New System.Windows.Forms.Label()
        Me.lblBitDescription21 = New System.Windows.Forms.Label()
        Me.cboState21 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription21 = New System.Windows.Forms.Label()
        Me.lblBit20 = New System.Windows.Forms.Label()
        Me.lblBitDescription20 = New System.Windows.Forms.Label()
        Me.cboState20 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription20 = New System.Windows.Forms.Label()
        Me.lblBit19 = New System.Windows.Forms.Label()
        Me.lblBitDescription19 = New System.Windows.Forms.Label()
        Me.cboState19 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription19 = New System.Windows.Forms.Label()
        Me.lblBit18 = New System.Windows.Forms.Label()
        Me.lblBitDescription18 = New System.Windows.Forms.Label()
        Me.cboState18 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription18 = New System.Windows.Forms.Label()
        Me.lblBit17 = New System.Windows.Forms.Label()
        Me.lblBitDescription17 = New System.Windows.Forms.Label()
        Me.cboState17 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription17 = New System.Windows.Forms.Label()
        Me.lblStateDescriptionHeading2 = New System.Windows.Forms.Label()
        Me.lblStateHeading2 = New System.Windows.Forms.Label()
        Me.lblBitDescriptionHeading2 = New System.Windows.Forms.Label()
        Me.lblBitHeading2 = New System.Windows.Forms.Label()
        Me.lblBit16 = New System.Windows.Forms.Label()
        Me.lblBitDescription16 = New System.Windows.Forms.Label()
        Me.cboState16 = New System.Windows.Forms.CheckBox()
        Me.lblStateDescription16 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.erpRegisteStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStateDescription0
        '
        resources.ApplyResources(Me.lblStateDescription0, "lblStateDescription0")
        Me.lblStateDescription0.Name = "lblStateDescription0"
        '
        'erpRegisteStatus
        '
        Me.erpRegisteStatus.ContainerControl = Me
        resources.ApplyResources(Me.erpRegisteStatus, "erpRegisteStatus")
        '
        'cboState0
        '
        resources.ApplyResources(Me.cboState0, "cboState0")
        Me.cboState0.Name = "cboState0"
        Me.cboState0.UseVisualStyleBackColor = True
        '
        'lblBitDescription0
        '
        resources.ApplyResources(Me.lblBitDescription0, "lblBitDescription0")
        Me.lblBitDescription0.Name = "lblBitDescription0"
        '
        'lblBit0
        '
        resources.ApplyResources(Me.lblBit0, "lblBit0")
        Me.lblBit0.Name = "lblBit0"
        '
        'lblBitHeading1
        '
        resources.ApplyResources(Me.lblBitHeading1, "lblBitHeading1")
        Me.lblBitHeading1.Name = "lblBitHeading1"
        '
        'lblBitDescriptionHeading1
        '
        resources.ApplyResources(Me.lblBitDescriptionHeading1, "lblBitDescriptionHeading1")
        Me.lblBitDescriptionHeading1.Name = "lblBitDescriptionHeading1"
        '
        'lblStateHeading1
        '
        resources.ApplyResources(Me.lblStateHeading1, "lblStateHeading1")
        Me.lblStateHeading1.Name = "lblStateHeading1"
        '
        'lblStateDescriptionHeading1
        '
        resources.ApplyResources(Me.lblStateDescriptionHeading1, "lblStateDescriptionHeading1")
        Me.lblStateDescriptionHeading1.Name = "lblStateDescriptionHeading1"
        '
        'lblBit1
        '
        resources.ApplyResources(Me.lblBit1, "lblBit1")
        Me.lblBit1.Name = "lblBit1"
        '
        'lblBitDescription1
        '
        resources.ApplyResources(Me.lblBitDescription1, "lblBitDescription1")
        Me.lblBitDescription1.Name = "lblBitDescription1"
        '
        'cboState1
        '
        resources.ApplyResources(Me.cboState1, "cboState1")
        Me.cboState1.Name = "cboState1"
        Me.cboState1.UseVisualStyleBackColor = True
        '
        'lblStateDescription1
        '
        resources.ApplyResources(Me.lblStateDescription1, "lblStateDescription1")
        Me.lblStateDescription1.Name = "lblStateDescription1"
        '
        'lblBit3
        '
        resources.ApplyResources(Me.lblBit3, "lblBit3")
        Me.lblBit3.Name = "lblBit3"
        '
        'lblBitDescription3
        '
        resources.ApplyResources(Me.lblBitDescription3, "lblBitDescription3")
        Me.lblBitDescription3.Name = "lblBitDescription3"
        '
        'cboState3
        '
        resources.ApplyResources(Me.cboState3, "cboState3")
        Me.cboState3.Name = "cboState3"
        Me.cboState3.UseVisualStyleBackColor = True
        '
        'lblStateDescription3
        '
        resources.ApplyResources(Me.lblStateDescription3, "lblStateDescription3")
        Me.lblStateDescription3.Name = "lblStateDescription3"
        '
        'lblBit2
        '
        resources.ApplyResources(Me.lblBit2, "lblBit2")
        Me.lblBit2.Name = "lblBit2"
        '
        'lblBitDescription2
        '
        resources.ApplyResources(Me.lblBitDescription2, "lblBitDescription2")
        Me.lblBitDescription2.Name = "lblBitDescription2"
        '
        'cboState2
        '
        resources.ApplyResources(Me.cboState2, "cboState2")
        Me.cboState2.Name = "cboState2"
        Me.cboState2.UseVisualStyleBackColor = True
        '
        'lblStateDescription2
        '
        resources.ApplyResources(Me.lblStateDescription2, "lblStateDescription2")
        Me.lblStateDescription2.Name = "lblStateDescription2"
        '
        'lblBit7
        '
        resources.ApplyResources(Me.lblBit7, "lblBit7")
        Me.lblBit7.Name = "lblBit7"
        '
        'lblBitDescription7
        '
        resources.ApplyResources(Me.lblBitDescription7, "lblBitDescription7")
        Me.lblBitDescription7.Name = "lblBitDescription7"
        '
        'cboState7
        '
        resources.ApplyResources(Me.cboState7, "cboState7")
        Me.cboState7.Name = "cboState7"
        Me.cboState7.UseVisualStyleBackColor = True
        '
        'lblStateDescription7
        '
        resources.ApplyResources(Me.lblStateDescription7, "lblStateDescription7")
        Me.lblStateDescription7.Name = "lblStateDescription7"
        '
        'lblBit6
        '
        resources.ApplyResources(Me.lblBit6, "lblBit6")
        Me.lblBit6.Name = "lblBit6"
        '
        'lblBitDescription6
        '
        resources.ApplyResources(Me.lblBitDescription6, "lblBitDescription6")
        Me.lblBitDescription6.Name = "lblBitDescription6"
        '
        'cboState6
        '
        resources.ApplyResources(Me.cboState6, "cboState6")
        Me.cboState6.Name = "cboState6"
        Me.cboState6.UseVisualStyleBackColor = True
        '
        'lblStateDescription6
        '
        resources.ApplyResources(Me.lblStateDescription6, "lblStateDescription6")
        Me.lblStateDescription6.Name = "lblStateDescription6"
        '
        'lblBit5
        '
        resources.ApplyResources(Me.lblBit5, "lblBit5")
        Me.lblBit5.Name = "lblBit5"
        '
        'lblBitDescription5
        '
        resources.ApplyResources(Me.lblBitDescription5, "lblBitDescription5")
        Me.lblBitDescription5.Name = "lblBitDescription5"
        '
        'cboState5
        '
        resources.ApplyResources(Me.cboState5, "cboState5")
        Me.cboState5.Name = "cboState5"
        Me.cboState5.UseVisualStyleBackColor = True
        '
        'lblStateDescription5
        '
        resources.ApplyResources(Me.lblStateDescription5, "lblStateDescription5")
        Me.lblStateDescription5.Name = "lblStateDescription5"
        '
        'lblBit4
        '
        resources.ApplyResources(Me.lblBit4, "lblBit4")
        Me.lblBit4.Name = "lblBit4"
        '
        'lblBitDescription4
        '
        resources.ApplyResources(Me.lblBitDescription4, "lblBitDescription4")
        Me.lblBitDescription4.Name = "lblBitDescription4"
        '
        'cboState4
        '
        resources.ApplyResources(Me.cboState4, "cboState4")
        Me.cboState4.Name = "cboState4"
        Me.cboState4.UseVisualStyleBackColor = True
        '
        'lblStateDescription4
        '
        resources.ApplyResources(Me.lblStateDescription4, "lblStateDescription4")
        Me.lblStateDescription4.Name = "lblStateDescription4"
        '
        'lblBit15
        '
        resources.ApplyResources(Me.lblBit15, "lblBit15")
        Me.lblBit15.Name = "lblBit15"
        '
        'lblBitDescription15
        '
        resources.ApplyResources(Me.lblBitDescription15, "lblBitDescription15")
        Me.lblBitDescription15.Name = "lblBitDescription15"
        '
        'cboState15
        '
        resources.ApplyResources(Me.cboState15, "cboState15")
        Me.cboState15.Name = "cboState15"
        Me.cboState15.UseVisualStyleBackColor = True
        '
        'lblStateDescription15
        '
        resources.ApplyResources(Me.lblStateDescription15, "lblStateDescription15")
        Me.lblStateDescription15.Name = "lblStateDescription15"
        '
        'lblBit14
        '
        resources.ApplyResources(Me.lblBit14, "lblBit14")
        Me.lblBit14.Name = "lblBit14"
        '
        'lblBitDescription14
        '
        resources.ApplyResources(Me.lblBitDescription14, "lblBitDescription14")
        Me.lblBitDescription14.Name = "lblBitDescription14"
        '
        'cboState14
        '
        resources.ApplyResources(Me.cboState14, "cboState14")
        Me.cboState14.Name = "cboState14"
        Me.cboState14.UseVisualStyleBackColor = True
        '
        'lblStateDescription14
        '
        resources.ApplyResources(Me.lblStateDescription14, "lblStateDescription14")
        Me.lblStateDescription14.Name = "lblStateDescription14"
        '
        'lblBit13
        '
        resources.ApplyResources(Me.lblBit13, "lblBit13")
        Me.lblBit13.Name = "lblBit13"
        '
        'lblBitDescription13
        '
        resources.ApplyResources(Me.lblBitDescription13, "lblBitDescription13")
        Me.lblBitDescription13.Name = "lblBitDescription13"
        '
        'cboState13
        '
        resources.ApplyResources(Me.cboState13, "cboState13")
        Me.cboState13.Name = "cboState13"
        Me.cboState13.UseVisualStyleBackColor = True
        '
        'lblStateDescription13
        '
        resources.ApplyResources(Me.lblStateDescription13, "lblStateDescription13")
        Me.lblStateDescription13.Name = "lblStateDescription13"
        '
        'lblBit12
        '
        resources.ApplyResources(Me.lblBit12, "lblBit12")
        Me.lblBit12.Name = "lblBit12"
        '
        'lblBitDescription12
        '
        resources.ApplyResources(Me.lblBitDescription12, "lblBitDescription12")
        Me.lblBitDescription12.Name = "lblBitDescription12"
        '
        'cboState12
        '
        resources.ApplyResources(Me.cboState12, "cboState12")
        Me.cboState12.Name = "cboState12"
        Me.cboState12.UseVisualStyleBackColor = True
        '
        'lblStateDescription12
        '
        resources.ApplyResources(Me.lblStateDescription12, "lblStateDescription12")
        Me.lblStateDescription12.Name = "lblStateDescription12"
        '
        'lblBit11
        '
        resources.ApplyResources(Me.lblBit11, "lblBit11")
        Me.lblBit11.Name = "lblBit11"
        '
        'lblBitDescription11
        '
        resources.ApplyResources(Me.lblBitDescription11, "lblBitDescription11")
        Me.lblBitDescription11.Name = "lblBitDescription11"
        '
        'cboState11
        '
        resources.ApplyResources(Me.cboState11, "cboState11")
        Me.cboState11.Name = "cboState11"
        Me.cboState11.UseVisualStyleBackColor = True
        '
        'lblStateDescription11
        '
        resources.ApplyResources(Me.lblStateDescription11, "lblStateDescription11")
        Me.lblStateDescription11.Name = "lblStateDescription11"
        '
        'lblBit10
        '
        resources.ApplyResources(Me.lblBit10, "lblBit10")
        Me.lblBit10.Name = "lblBit10"
        '
        'lblBitDescription10
        '
        resources.ApplyResources(Me.lblBitDescription10, "lblBitDescription10")
        Me.lblBitDescription10.Name = "lblBitDescription10"
        '
        'cboState10
        '
        resources.ApplyResources(Me.cboState10, "cboState10")
        Me.cboState10.Name = "cboState10"
        Me.cboState10.UseVisualStyleBackColor = True
        '
        'lblStateDescription10
        '
        resources.ApplyResources(Me.lblStateDescription10, "lblStateDescription10")
        Me.lblStateDescription10.Name = "lblStateDescription10"
        '
        'lblBit9
        '
        resources.ApplyResources(Me.lblBit9, "lblBit9")
        Me.lblBit9.Name = "lblBit9"
        '
        'lblBitDescription9
        '
        resources.ApplyResources(Me.lblBitDescription9, "lblBitDescription9")
        Me.lblBitDescription9.Name = "lblBitDescription9"
        '
        'cboState9
        '
        resources.ApplyResources(Me.cboState9, "cboState9")
        Me.cboState9.Name = "cboState9"
        Me.cboState9.UseVisualStyleBackColor = True
        '
        'lblStateDescription9
        '
        resources.ApplyResources(Me.lblStateDescription9, "lblStateDescription9")
        Me.lblStateDescription9.Name = "lblStateDescription9"
        '
        'lblBit8
        '
        resources.ApplyResources(Me.lblBit8, "lblBit8")
        Me.lblBit8.Name = "lblBit8"
        '
        'lblBitDescription8
        '
        resources.ApplyResources(Me.lblBitDescription8, "lblBitDescription8")
        Me.lblBitDescription8.Name = "lblBitDescription8"
        '
        'cboState8
        '
        resources.ApplyResources(Me.cboState8, "cboState8")
        Me.cboState8.Name = "cboState8"
        Me.cboState8.UseVisualStyleBackColor = True
        '
        'lblStateDescription8
        '
        resources.ApplyResources(Me.lblStateDescription8, "lblStateDescription8")
        Me.lblStateDescription8.Name = "lblStateDescription8"
        '
        'lblBit31
        '
        resources.ApplyResources(Me.lblBit31, "lblBit31")
        Me.lblBit31.Name = "lblBit31"
        '
        'lblBitDescription31
        '
        resources.ApplyResources(Me.lblBitDescription31, "lblBitDescription31")
        Me.lblBitDescription31.Name = "lblBitDescription31"
        '
        'cboState31
        '
        resources.ApplyResources(Me.cboState31, "cboState31")
        Me.cboState31.Name = "cboState31"
        Me.cboState31.UseVisualStyleBackColor = True
        '
        'lblStateDescription31
        '
        resources.ApplyResources(Me.lblStateDescription31, "lblStateDescription31")
        Me.lblStateDescription31.Name = "lblStateDescription31"
        '
        'lblBit30
        '
        resources.ApplyResources(Me.lblBit30, "lblBit30")
        Me.lblBit30.Name = "lblBit30"
        '
        'lblBitDescription30
        '
        resources.ApplyResources(Me.lblBitDescription30, "lblBitDescription30")
        Me.lblBitDescription30.Name = "lblBitDescription30"
        '
        'cboState30
        '
        resources.ApplyResources(Me.cboState30, "cboState30")
        Me.cboState30.Name = "cboState30"
        Me.cboState30.UseVisualStyleBackColor = True
        '
        'lblStateDescription30
        '
        resources.ApplyResources(Me.lblStateDescription30, "lblStateDescription30")
        Me.lblStateDescription30.Name = "lblStateDescription30"
        '
        'lblBit29
        '
        resources.ApplyResources(Me.lblBit29, "lblBit29")
        Me.lblBit29.Name = "lblBit29"
        '
        'lblBitDescription29
        '
        resources.ApplyResources(Me.lblBitDescription29, "lblBitDescription29")
        Me.lblBitDescription29.Name = "lblBitDescription29"
        '
        'cboState29
        '
        resources.ApplyResources(Me.cboState29, "cboState29")
        Me.cboState29.Name = "cboState29"
        Me.cboState29.UseVisualStyleBackColor = True
        '
        'lblStateDescription29
        '
        resources.ApplyResources(Me.lblStateDescription29, "lblStateDescription29")
        Me.lblStateDescription29.Name = "lblStateDescription29"
        '
        'lblBit28
        '
        resources.ApplyResources(Me.lblBit28, "lblBit28")
        Me.lblBit28.Name = "lblBit28"
        '
        'lblBitDescription28
        '
        resources.ApplyResources(Me.lblBitDescription28, "lblBitDescription28")
        Me.lblBitDescription28.Name = "lblBitDescription28"
        '
        'cboState28
        '
        resources.ApplyResources(Me.cboState28, "cboState28")
        Me.cboState28.Name = "cboState28"
        Me.cboState28.UseVisualStyleBackColor = True
        '
        'lblStateDescription28
        '
        resources.ApplyResources(Me.lblStateDescription28, "lblStateDescription28")
        Me.lblStateDescription28.Name = "lblStateDescription28"
        '
        'lblBit27
        '
        resources.ApplyResources(Me.lblBit27, "lblBit27")
        Me.lblBit27.Name = "lblBit27"
        '
        'lblBitDescription27
        '
        resources.ApplyResources(Me.lblBitDescription27, "lblBitDescription27")
        Me.lblBitDescription27.Name = "lblBitDescription27"
        '
        'cboState27
        '
        resources.ApplyResources(Me.cboState27, "cboState27")
        Me.cboState27.Name = "cboState27"
        Me.cboState27.UseVisualStyleBackColor = True
        '
        'lblStateDescription27
        '
        resources.ApplyResources(Me.lblStateDescription27, "lblStateDescription27")
        Me.lblStateDescription27.Name = "lblStateDescription27"
        '
        'lblBit26
        '
        resources.ApplyResources(Me.lblBit26, "lblBit26")
        Me.lblBit26.Name = "lblBit26"
        '
        'lblBitDescription26
        '
        resources.ApplyResources(Me.lblBitDescription26, "lblBitDescription26")
        Me.lblBitDescription26.Name = "lblBitDescription26"
        '
        'cboState26
        '
        resources.ApplyResources(Me.cboState26, "cboState26")
        Me.cboState26.Name = "cboState26"
        Me.cboState26.UseVisualStyleBackColor = True
        '
        'lblStateDescription26
        '
        resources.ApplyResources(Me.lblStateDescription26, "lblStateDescription26")
        Me.lblStateDescription26.Name = "lblStateDescription26"
        '
        'lblBit25
        '
        resources.ApplyResources(Me.lblBit25, "lblBit25")
        Me.lblBit25.Name = "lblBit25"
        '
        'lblBitDescription25
        '
        resources.ApplyResources(Me.lblBitDescription25, "lblBitDescription25")
        Me.lblBitDescription25.Name = "lblBitDescription25"
        '
        'cboState25
        '
        resources.ApplyResources(Me.cboState25, "cboState25")
        Me.cboState25.Name = "cboState25"
        Me.cboState25.UseVisualStyleBackColor = True
        '
        'lblStateDescription25
        '
        resources.ApplyResources(Me.lblStateDescription25, "lblStateDescription25")
        Me.lblStateDescription25.Name = "lblStateDescription25"
        '
        'lblBit24
        '
        resources.ApplyResources(Me.lblBit24, "lblBit24")
        Me.lblBit24.Name = "lblBit24"
        '
        'lblBitDescription24
        '
        resources.ApplyResources(Me.lblBitDescription24, "lblBitDescription24")
        Me.lblBitDescription24.Name = "lblBitDescription24"
        '
        'cboState24
        '
        resources.ApplyResources(Me.cboState24, "cboState24")
        Me.cboState24.Name = "cboState24"
        Me.cboState24.UseVisualStyleBackColor = True
        '
        'lblStateDescription24
        '
        resources.ApplyResources(Me.lblStateDescription24, "lblStateDescription24")
        Me.lblStateDescription24.Name = "lblStateDescription24"
        '
        'lblBit23
        '
        resources.ApplyResources(Me.lblBit23, "lblBit23")
        Me.lblBit23.Name = "lblBit23"
        '
        'lblBitDescription23
        '
        resources.ApplyResources(Me.lblBitDescription23, "lblBitDescription23")
        Me.lblBitDescription23.Name = "lblBitDescription23"
        '
        'cboState23
        '
        resources.ApplyResources(Me.cboState23, "cboState23")
        Me.cboState23.Name = "cboState23"
        Me.cboState23.UseVisualStyleBackColor = True
        '
        'lblStateDescription23
        '
        resources.ApplyResources(Me.lblStateDescription23, "lblStateDescription23")
        Me.lblStateDescription23.Name = "lblStateDescription23"
        '
        'lblBit22
        '
        resources.ApplyResources(Me.lblBit22, "lblBit22")
        Me.lblBit22.Name = "lblBit22"
        '
        'lblBitDescription22
        '
        resources.ApplyResources(Me.lblBitDescription22, "lblBitDescription22")
        Me.lblBitDescription22.Name = "lblBitDescription22"
        '
        'cboState22
        '
        resources.ApplyResources(Me.cboState22, "cboState22")
        Me.cboState22.Name = "cboState22"
        Me.cboState22.UseVisualStyleBackColor = True
        '
        'lblStateDescription22
        '
        resources.ApplyResources(Me.lblStateDescription22, "lblStateDescription22")
        Me.lblStateDescription22.Name = "lblStateDescription22"
        '
        'lblBit21
        '
        resources.ApplyResources(Me.lblBit21, "lblBit21")
        Me.lblBit21.Name = "lblBit21"
        '
        'lblBitDescription21
        '
        resources.ApplyResources(Me.lblBitDescription21, "lblBitDescription21")
        Me.lblBitDescription21.Name = "lblBitDescription21"
        '
        'cboState21
        '
        resources.ApplyResources(Me.cboState21, "cboState21")
        Me.cboState21.Name = "cboState21"
        Me.cboState21.UseVisualStyleBackColor = True
        '
        'lblStateDescription21
        '
        resources.ApplyResources(Me.lblStateDescription21, "lblStateDescription21")
        Me.lblStateDescription21.Name = "lblStateDescription21"
        '
        'lblBit20
        '
        resources.ApplyResources(Me.lblBit20, "lblBit20")
        Me.lblBit20.Name = "lblBit20"
        '
        'lblBitDescription20
        '
        resources.ApplyResources(Me.lblBitDescription20, "lblBitDescription20")
        Me.lblBitDescription20.Name = "lblBitDescription20"
        '
        'cboState20
        '
        resources.ApplyResources(Me.cboState20, "cboState20")
        Me.cboState20.Name = "cboState20"
        Me.cboState20.UseVisualStyleBackColor = True
        '
        'lblStateDescription20
        '
        resources.ApplyResources(Me.lblStateDescription20, "lblStateDescription20")
        Me.lblStateDescription20.Name = "lblStateDescription20"
        '
        'lblBit19
        '
        resources.ApplyResources(Me.lblBit19, "lblBit19")
        Me.lblBit19.Name = "lblBit19"
        '
        'lblBitDescription19
        '
        resources.ApplyResources(Me.lblBitDescription19, "lblBitDescription19")
        Me.lblBitDescription19.Name = "lblBitDescription19"
        '
        'cboState19
        '
        resources.ApplyResources(Me.cboState19, "cboState19")
        Me.cboState19.Name = "cboState19"
        Me.cboState19.UseVisualStyleBackColor = True
        '
        'lblStateDescription19
        '
        resources.ApplyResources(Me.lblStateDescription19, "lblStateDescription19")
        Me.lblStateDescription19.Name = "lblStateDescription19"
        '
        'lblBit18
        '
        resources.ApplyResources(Me.lblBit18, "lblBit18")
        Me.lblBit18.Name = "lblBit18"
        '
        'lblBitDescription18
        '
        resources.ApplyResources(Me.lblBitDescription18, "lblBitDescription18")
        Me.lblBitDescription18.Name = "lblBitDescription18"
        '
        'cboState18
        '
        resources.ApplyResources(Me.cboState18, "cboState18")
        Me.cboState18.Name = "cboState18"
        Me.cboState18.UseVisualStyleBackColor = True
        '
        'lblStateDescription18
        '
        resources.ApplyResources(Me.lblStateDescription18, "lblStateDescription18")
        Me.lblStateDescription18.Name = "lblStateDescription18"
        '
        'lblBit17
        '
        resources.ApplyResources(Me.lblBit17, "lblBit17")
        Me.lblBit17.Name = "lblBit17"
        '
        'lblBitDescription17
        '
        resources.ApplyResources(Me.lblBitDescription17, "lblBitDescription17")
        Me.lblBitDescription17.Name = "lblBitDescription17"
        '
        'cboState17
        '
        resources.ApplyResources(Me.cboState17, "cboState17")
        Me.cboState17.Name = "cboState17"
        Me.cboState17.UseVisualStyleBackColor = True
        '
        'lblStateDescription17
        '
        resources.ApplyResources(Me.lblStateDescription17, "lblStateDescription17")
        Me.lblStateDescription17.Name = "lblStateDescription17"
        '
        'lblStateDescriptionHeading2
        '
        resources.ApplyResources(Me.lblStateDescriptionHeading2, "lblStateDescriptionHeading2")
        Me.lblStateDescriptionHeading2.Name = "lblStateDescriptionHeading2"
        '
        'lblStateHeading2
        '
        resources.ApplyResources(Me.lblStateHeading2, "lblStateHeading2")
        Me.lblStateHeading2.Name = "lblStateHeading2"
        '
        'lblBitDescriptionHeading2
        '
        resources.ApplyResources(Me.lblBitDescriptionHeading2, "lblBitDescriptionHeading2")
        Me.lblBitDescriptionHeading2.Name = "lblBitDescriptionHeading2"
        '
        'lblBitHeading2
        '
        resources.ApplyResources(Me.lblBitHeading2, "lblBitHeading2")
        Me.lblBitHeading2.Name = "lblBitHeading2"
        '
        'lblBit16
        '
        resources.ApplyResources(Me.lblBit16, "lblBit16")
        Me.lblBit16.Name = "lblBit16"
        '
        'lblBitDescription16
        '
        resources.ApplyResources(Me.lblBitDescription16, "lblBitDescription16")
        Me.lblBitDescription16.Name = "lblBitDescription16"
        '
        'cboState16
        '
        resources.ApplyResources(Me.cboState16, "cboState16")
        Me.cboState16.Name = "cboState16"
        Me.cboState16.UseVisualStyleBackColor = True
        '
        'lblStateDescription16
        '
        resources.ApplyResources(Me.lblStateDescription16, "lblStateDescription16")
        Me.lblStateDescription16.Name = "lblStateDescription16"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblBitHeading1)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription0)
        Me.GroupBox1.Controls.Add(Me.cboState0)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription0)
        Me.GroupBox1.Controls.Add(Me.lblBit0)
        Me.GroupBox1.Controls.Add(Me.lblBitDescriptionHeading1)
        Me.GroupBox1.Controls.Add(Me.lblStateHeading1)
        Me.GroupBox1.Controls.Add(Me.lblStateDescriptionHeading1)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription1)
        Me.GroupBox1.Controls.Add(Me.cboState1)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription1)
        Me.GroupBox1.Controls.Add(Me.lblBit1)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription2)
        Me.GroupBox1.Controls.Add(Me.cboState2)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription2)
        Me.GroupBox1.Controls.Add(Me.lblBit2)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription3)
        Me.GroupBox1.Controls.Add(Me.cboState3)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription3)
        Me.GroupBox1.Controls.Add(Me.lblBit3)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription4)
        Me.GroupBox1.Controls.Add(Me.cboState4)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription4)
        Me.GroupBox1.Controls.Add(Me.lblBit4)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription5)
        Me.GroupBox1.Controls.Add(Me.cboState5)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription5)
        Me.GroupBox1.Controls.Add(Me.lblBit5)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription6)
        Me.GroupBox1.Controls.Add(Me.cboState6)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription6)
        Me.GroupBox1.Controls.Add(Me.lblBit6)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription7)
        Me.GroupBox1.Controls.Add(Me.cboState7)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription7)
        Me.GroupBox1.Controls.Add(Me.lblBit7)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription8)
        Me.GroupBox1.Controls.Add(Me.cboState8)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription8)
        Me.GroupBox1.Controls.Add(Me.lblBit8)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription9)
        Me.GroupBox1.Controls.Add(Me.cboState9)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription9)
        Me.GroupBox1.Controls.Add(Me.lblBit9)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription10)
        Me.GroupBox1.Controls.Add(Me.cboState10)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription10)
        Me.GroupBox1.Controls.Add(Me.lblBit10)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription11)
        Me.GroupBox1.Controls.Add(Me.cboState11)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription11)
        Me.GroupBox1.Controls.Add(Me.lblBit11)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription12)
        Me.GroupBox1.Controls.Add(Me.cboState12)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription12)
        Me.GroupBox1.Controls.Add(Me.lblBit12)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription13)
        Me.GroupBox1.Controls.Add(Me.cboState13)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription13)
        Me.GroupBox1.Controls.Add(Me.lblBit13)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription14)
        Me.GroupBox1.Controls.Add(Me.cboState14)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription14)
        Me.GroupBox1.Controls.Add(Me.lblBit14)
        Me.GroupBox1.Controls.Add(Me.lblStateDescription15)
        Me.GroupBox1.Controls.Add(Me.cboState15)
        Me.GroupBox1.Controls.Add(Me.lblBitDescription15)
        Me.GroupBox1.Controls.Add(Me.lblBit15)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblBitHeading2)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription16)
        Me.GroupBox2.Controls.Add(Me.lblBit31)
        Me.GroupBox2.Controls.Add(Me.cboState16)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription31)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription16)
        Me.GroupBox2.Controls.Add(Me.cboState31)
        Me.GroupBox2.Controls.Add(Me.lblBit16)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription31)
        Me.GroupBox2.Controls.Add(Me.lblBitDescriptionHeading2)
        Me.GroupBox2.Controls.Add(Me.lblBit30)
        Me.GroupBox2.Controls.Add(Me.lblStateHeading2)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription30)
        Me.GroupBox2.Controls.Add(Me.lblStateDescriptionHeading2)
        Me.GroupBox2.Controls.Add(Me.cboState30)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription17)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription30)
        Me.GroupBox2.Controls.Add(Me.cboState17)
        Me.GroupBox2.Controls.Add(Me.lblBit29)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription17)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription29)
        Me.GroupBox2.Controls.Add(Me.lblBit17)
        Me.GroupBox2.Controls.Add(Me.cboState29)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription18)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription29)
        Me.GroupBox2.Controls.Add(Me.cboState18)
        Me.GroupBox2.Controls.Add(Me.lblBit28)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription18)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription28)
        Me.GroupBox2.Controls.Add(Me.lblBit18)
        Me.GroupBox2.Controls.Add(Me.cboState28)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription19)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription28)
        Me.GroupBox2.Controls.Add(Me.cboState19)
        Me.GroupBox2.Controls.Add(Me.lblBit27)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription19)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription27)
        Me.GroupBox2.Controls.Add(Me.lblBit19)
        Me.GroupBox2.Controls.Add(Me.cboState27)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription20)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription27)
        Me.GroupBox2.Controls.Add(Me.cboState20)
        Me.GroupBox2.Controls.Add(Me.lblBit26)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription20)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription26)
        Me.GroupBox2.Controls.Add(Me.lblBit20)
        Me.GroupBox2.Controls.Add(Me.cboState26)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription21)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription26)
        Me.GroupBox2.Controls.Add(Me.cboState21)
        Me.GroupBox2.Controls.Add(Me.lblBit25)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription21)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription25)
        Me.GroupBox2.Controls.Add(Me.lblBit21)
        Me.GroupBox2.Controls.Add(Me.cboState25)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription22)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription25)
        Me.GroupBox2.Controls.Add(Me.cboState22)
        Me.GroupBox2.Controls.Add(Me.lblBit24)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription22)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription24)
        Me.GroupBox2.Controls.Add(Me.lblBit22)
        Me.GroupBox2.Controls.Add(Me.cboState24)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription23)
        Me.GroupBox2.Controls.Add(Me.lblStateDescription24)
        Me.GroupBox2.Controls.Add(Me.cboState23)
        Me.GroupBox2.Controls.Add(Me.lblBit23)
        Me.GroupBox2.Controls.Add(Me.lblBitDescription23)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'dlgRegisterStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRegisterStatus"
        Me.ShowInTaskbar = False
        CType(Me.erpRegisteStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblStateDescription0 As System.Windows.Forms.Label
    Friend WithEvents erpRegisteStatus As System.Windows.Forms.ErrorProvider
    Friend WithEvents cboState0 As System.Windows.Forms.CheckBox
    Friend WithEvents lblBitDescription0 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescriptionHeading1 As System.Windows.Forms.Label
    Friend WithEvents lblBitHeading1 As System.Windows.Forms.Label
    Friend WithEvents lblBit0 As System.Windows.Forms.Label
    Friend WithEvents lblStateDescriptionHeading1 As System.Windows.Forms.Label
    Friend WithEvents lblStateHeading1 As System.Windows.Forms.Label
    Friend WithEvents lblBit1 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription1 As System.Windows.Forms.Label
    Friend WithEvents cboState1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription1 As System.Windows.Forms.Label
    Friend WithEvents lblBit7 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription7 As System.Windows.Forms.Label
    Friend WithEvents cboState7 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription7 As System.Windows.Forms.Label
    Friend WithEvents lblBit6 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription6 As System.Windows.Forms.Label
    Friend WithEvents cboState6 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription6 As System.Windows.Forms.Label
    Friend WithEvents lblBit5 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription5 As System.Windows.Forms.Label
    Friend WithEvents cboState5 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription5 As System.Windows.Forms.Label
    Friend WithEvents lblBit4 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription4 As System.Windows.Forms.Label
    Friend WithEvents cboState4 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription4 As System.Windows.Forms.Label
    Friend WithEvents lblBit3 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription3 As System.Windows.Forms.Label
    Friend WithEvents cboState3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription3 As System.Windows.Forms.Label
    Friend WithEvents lblBit2 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription2 As System.Windows.Forms.Label
    Friend WithEvents cboState2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription2 As System.Windows.Forms.Label
    Friend WithEvents lblBit15 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription15 As System.Windows.Forms.Label
    Friend WithEvents cboState15 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription15 As System.Windows.Forms.Label
    Friend WithEvents lblBit14 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription14 As System.Windows.Forms.Label
    Friend WithEvents cboState14 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription14 As System.Windows.Forms.Label
    Friend WithEvents lblBit13 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription13 As System.Windows.Forms.Label
    Friend WithEvents cboState13 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription13 As System.Windows.Forms.Label
    Friend WithEvents lblBit12 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription12 As System.Windows.Forms.Label
    Friend WithEvents cboState12 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription12 As System.Windows.Forms.Label
    Friend WithEvents lblBit11 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription11 As System.Windows.Forms.Label
    Friend WithEvents cboState11 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription11 As System.Windows.Forms.Label
    Friend WithEvents lblBit10 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription10 As System.Windows.Forms.Label
    Friend WithEvents cboState10 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription10 As System.Windows.Forms.Label
    Friend WithEvents lblBit9 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription9 As System.Windows.Forms.Label
    Friend WithEvents cboState9 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription9 As System.Windows.Forms.Label
    Friend WithEvents lblBit8 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription8 As System.Windows.Forms.Label
    Friend WithEvents cboState8 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription8 As System.Windows.Forms.Label
    Friend WithEvents lblBit31 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription31 As System.Windows.Forms.Label
    Friend WithEvents cboState31 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription31 As System.Windows.Forms.Label
    Friend WithEvents lblBit30 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription30 As System.Windows.Forms.Label
    Friend WithEvents cboState30 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription30 As System.Windows.Forms.Label
    Friend WithEvents lblBit29 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription29 As System.Windows.Forms.Label
    Friend WithEvents cboState29 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription29 As System.Windows.Forms.Label
    Friend WithEvents lblBit28 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription28 As System.Windows.Forms.Label
    Friend WithEvents cboState28 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription28 As System.Windows.Forms.Label
    Friend WithEvents lblBit27 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription27 As System.Windows.Forms.Label
    Friend WithEvents cboState27 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription27 As System.Windows.Forms.Label
    Friend WithEvents lblBit26 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription26 As System.Windows.Forms.Label
    Friend WithEvents cboState26 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription26 As System.Windows.Forms.Label
    Friend WithEvents lblBit25 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription25 As System.Windows.Forms.Label
    Friend WithEvents cboState25 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription25 As System.Windows.Forms.Label
    Friend WithEvents lblBit24 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription24 As System.Windows.Forms.Label
    Friend WithEvents cboState24 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription24 As System.Windows.Forms.Label
    Friend WithEvents lblBit23 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription23 As System.Windows.Forms.Label
    Friend WithEvents cboState23 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription23 As System.Windows.Forms.Label
    Friend WithEvents lblBit22 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription22 As System.Windows.Forms.Label
    Friend WithEvents cboState22 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription22 As System.Windows.Forms.Label
    Friend WithEvents lblBit21 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription21 As System.Windows.Forms.Label
    Friend WithEvents cboState21 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription21 As System.Windows.Forms.Label
    Friend WithEvents lblBit20 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription20 As System.Windows.Forms.Label
    Friend WithEvents cboState20 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription20 As System.Windows.Forms.Label
    Friend WithEvents lblBit19 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription19 As System.Windows.Forms.Label
    Friend WithEvents cboState19 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription19 As System.Windows.Forms.Label
    Friend WithEvents lblBit18 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription18 As System.Windows.Forms.Label
    Friend WithEvents cboState18 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription18 As System.Windows.Forms.Label
    Friend WithEvents lblBit17 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription17 As System.Windows.Forms.Label
    Friend WithEvents cboState17 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription17 As System.Windows.Forms.Label
    Friend WithEvents lblStateDescriptionHeading2 As System.Windows.Forms.Label
    Friend WithEvents lblStateHeading2 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescriptionHeading2 As System.Windows.Forms.Label
    Friend WithEvents lblBitHeading2 As System.Windows.Forms.Label
    Friend WithEvents lblBit16 As System.Windows.Forms.Label
    Friend WithEvents lblBitDescription16 As System.Windows.Forms.Label
    Friend WithEvents cboState16 As System.Windows.Forms.CheckBox
    Friend WithEvents lblStateDescription16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
End Class
