<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChildForm2
    Inherits Global.MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        components = New System.ComponentModel.Container()
        Me.Label1 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Textbox1 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox()
        Me.Child2 = New TransactionTest.Child2(Me.components)
        Me.btnOK = New MicroFour.StrataFrame.UI.Windows.Forms.Button()
        Me.Parent1 = New TransactionTest.Parent(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(53, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'Textbox1
        '
        Me.Textbox1.BindingEditable = True
        Me.Textbox1.BindingField = "c2_Name"
        Me.Textbox1.BusinessObject = Me.Child2
        Me.Textbox1.BusinessObjectEvaluated = True
        Me.Textbox1.Location = New System.Drawing.Point(98, 34)
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.Size = New System.Drawing.Size(123, 20)
        Me.Textbox1.TabIndex = 1
        '
        'Child2
        '
        Me.Child2.ParentContainer = Me
        Me.Child2.SynchronizingObject = Me
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(114, 81)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.ParentContainer = Me
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'Parent1
        '
        Me.Parent1.ParentContainer = Me
        Me.Parent1.SynchronizingObject = Me
        '
        'ChildForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 138)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Textbox1)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Name = "ChildForm2"
        Me.PrimaryBusinessObject = Me.Child2
        Me.Text = "ChildForm2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents btnOK As MicroFour.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents Textbox1 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Child2 As TransactionTest.Child2
    Friend WithEvents Parent1 As TransactionTest.Parent
End Class
