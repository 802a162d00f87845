<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParentForm
    Inherits MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim BusinessObjectTranslationItem1 As MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem = New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem
        Dim BusinessObjectTranslationItem2 As MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem = New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem
        Dim BusinessObjectTranslationItem3 As MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem = New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem
        Dim BusinessObjectTranslationItem4 As MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem = New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem
        Me.Parent1 = New Parent(components)
        Me.Child1 = New TransactionTest.Child1(components)
        Me.Child2 = New TransactionTest.Child2(components)
        Me.ChildFormDialog1 = New MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog(components)
        Me.ChildFormDialog2 = New MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog(components)
        Me.btnChild1 = New MicroFour.StrataFrame.UI.Windows.Forms.Button
        Me.btnChild2 = New MicroFour.StrataFrame.UI.Windows.Forms.Button
        Me.btnSaveOnTransaction = New MicroFour.StrataFrame.UI.Windows.Forms.Button
        Me.Label1 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
        Me.Textbox1 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
        Me.Label2 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
        Me.txtInstructions = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
        Me.btnSaveNotransaction = New MicroFour.StrataFrame.UI.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Parent1
        '
        Me.Parent1.ParentContainer = Me
        Me.Parent1.SynchronizingObject = Me
        '
        'Child1
        '
        Me.Child1.ParentBusinessObject = Me.Parent1
        Me.Child1.ParentContainer = Me
        Me.Child1.SynchronizingObject = Me
        '
        'Child2
        '
        Me.Child2.ParentBusinessObject = Me.Parent1
        Me.Child2.ParentContainer = Me
        Me.Child2.SynchronizingObject = Me
        '
        'ChildFormDialog1
        '
        BusinessObjectTranslationItem1.DestinationBusinessObject = "ChildForm1._Parent1"
        BusinessObjectTranslationItem1.SourceBusinessObject = "ParentForm._Parent1"
        BusinessObjectTranslationItem2.DestinationBusinessObject = "ChildForm1._Child1"
        BusinessObjectTranslationItem2.SourceBusinessObject = "ParentForm._Child1"
        Me.ChildFormDialog1.BusinessObjectTranslations.AddRange(New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem() {BusinessObjectTranslationItem1, BusinessObjectTranslationItem2})
        Me.ChildFormDialog1.ChildForm = "TransactionTest.ChildForm1"
        Me.ChildFormDialog1.ParentForm = Me
        '
        'ChildFormDialog2
        '
        BusinessObjectTranslationItem3.DestinationBusinessObject = "ChildForm2._Parent1"
        BusinessObjectTranslationItem3.SourceBusinessObject = "ParentForm._Parent1"
        BusinessObjectTranslationItem4.DestinationBusinessObject = "ChildForm2._Child2"
        BusinessObjectTranslationItem4.SourceBusinessObject = "ParentForm._Child2"
        Me.ChildFormDialog2.BusinessObjectTranslations.AddRange(New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem() {BusinessObjectTranslationItem3, BusinessObjectTranslationItem4})
        Me.ChildFormDialog2.ChildForm = "TransactionTest.ChildForm2"
        Me.ChildFormDialog2.ParentForm = Me
        '
        'btnChild1
        '
        Me.btnChild1.Location = New System.Drawing.Point(340, 25)
        Me.btnChild1.Name = "btnChild1"
        Me.btnChild1.ParentContainer = Me
        Me.btnChild1.Size = New System.Drawing.Size(75, 23)
        Me.btnChild1.TabIndex = 0
        Me.btnChild1.Text = "Add Child 1"
        '
        'btnChild2
        '
        Me.btnChild2.Location = New System.Drawing.Point(340, 63)
        Me.btnChild2.Name = "btnChild2"
        Me.btnChild2.ParentContainer = Me
        Me.btnChild2.Size = New System.Drawing.Size(75, 23)
        Me.btnChild2.TabIndex = 1
        Me.btnChild2.Text = "Add Child 2"
        '
        'btnSaveOnTransaction
        '
        Me.btnSaveOnTransaction.Location = New System.Drawing.Point(340, 121)
        Me.btnSaveOnTransaction.Name = "btnSaveOnTransaction"
        Me.btnSaveOnTransaction.ParentContainer = Me
        Me.btnSaveOnTransaction.Size = New System.Drawing.Size(75, 37)
        Me.btnSaveOnTransaction.TabIndex = 2
        Me.btnSaveOnTransaction.Text = "Save On Transaction"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(44, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name:"
        '
        'Textbox1
        '
        Me.Textbox1.BindingEditable = True
        Me.Textbox1.BindingField = "p_Name"
        Me.Textbox1.BusinessObject = Me.Parent1
        Me.Textbox1.BusinessObjectEvaluated = True
        Me.Textbox1.Location = New System.Drawing.Point(88, 27)
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.Size = New System.Drawing.Size(157, 20)
        Me.Textbox1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(42, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 5
        '
        'txtInstructions
        '
        Me.txtInstructions.BindingEditable = True
        Me.txtInstructions.BusinessObject = Me.Parent1
        Me.txtInstructions.BusinessObjectEvaluated = True
        Me.txtInstructions.IgnoreManageReadOnlyState = True
        Me.txtInstructions.Location = New System.Drawing.Point(12, 63)
        Me.txtInstructions.Multiline = True
        Me.txtInstructions.Name = "txtInstructions"
        Me.txtInstructions.ReadOnly = True
        Me.txtInstructions.Size = New System.Drawing.Size(300, 151)
        Me.txtInstructions.TabIndex = 6
        '
        'btnSaveNotransaction
        '
        Me.btnSaveNotransaction.Location = New System.Drawing.Point(340, 177)
        Me.btnSaveNotransaction.Name = "btnSaveNotransaction"
        Me.btnSaveNotransaction.ParentContainer = Me
        Me.btnSaveNotransaction.Size = New System.Drawing.Size(75, 37)
        Me.btnSaveNotransaction.TabIndex = 7
        Me.btnSaveNotransaction.Text = "Save No Transaction"
        '
        'ParentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 229)
        Me.Controls.Add(Me.btnSaveNotransaction)
        Me.Controls.Add(Me.txtInstructions)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Textbox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSaveOnTransaction)
        Me.Controls.Add(Me.btnChild2)
        Me.Controls.Add(Me.btnChild1)
        Me.Name = "ParentForm"
        Me.PrimaryBusinessObject = Me.Parent1
        Me.Text = "ParentForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Parent1 As TransactionTest.Parent
    Friend WithEvents Child1 As TransactionTest.Child1
    Friend WithEvents Child2 As TransactionTest.Child2
    Friend WithEvents ChildFormDialog1 As MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog
    Friend WithEvents ChildFormDialog2 As MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog
    Friend WithEvents Textbox1 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label1 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents btnSaveOnTransaction As MicroFour.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents btnChild2 As MicroFour.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents btnChild1 As MicroFour.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents Label2 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents txtInstructions As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents btnSaveNotransaction As MicroFour.StrataFrame.UI.Windows.Forms.Button
End Class
