''' <summary>
''' Calls Add on the parent when the form loads, and lets the user add two children through modal
''' dialogs. Calls Undo on a child when its dialog is not confirmed. Saves all three objects either
''' inside one business-layer transaction or as three separate saves.
''' </summary>
Public Class ParentForm

    Private Sub ParentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtInstructions.Text = "(1) Enter a name in the name box." & vbCrLf & _
                                  "(2) Click 'Add Child 1', and enter a name on the child dialog, " & vbCrLf & _
                                  "(3) click 'OK'." & vbCrLf & _
                                  "(4) Click 'Add Child 2', and enter a name on the child dialog. " & vbCrLf & _
                                  "(5) Click 'OK'. " & vbCrLf & _
                                  "(6) Click 'Save On transaction' on the parent form to save all objects on a transaction." & vbCrLf & _
                                  "Look at the data base and you will find that the parent has been saved once. " & vbCrLf & _
                                  "(7) Rerun with 'Save No transaction' and it saves the same (1 row)."
        ' Parent1.Add runs once at load, before either child button can call Add on a child.
        Me.Parent1.Add()
    End Sub

    Private Sub btnChild1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChild1.Click
        Me.Child1.Add()
        ' Any result other than OK, such as closing the dialog, calls Undo on the child just
        ' added.
        If Not Me.ChildFormDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Child1.Undo()
        End If
    End Sub

    Private Sub btnChild2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChild2.Click
        Me.Child2.Add()
        If Not Me.ChildFormDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Child2.Undo()
        End If
    End Sub

    Private Sub btnSaveOnTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOnTransaction.Click
        Try
            BusinessLayer.TransactionBegin()
            ' Children are saved before the parent here, the reverse of the plain save; the first
            ' child's save stores the unsaved parent, so the parent is stored once.
            Me.Child1.Save(True)
            Me.Child2.Save(True)
            Me.Parent1.Save(True)
            BusinessLayer.TransactionCommit()
        Catch ex As Exception
            ' A failure in any save or in the commit rolls back the whole transaction. It is then
            ' rethrown as an ArgumentException carrying the message plus one level of inner
            ' message.
            BusinessLayer.TransactionRollback()
            Throw New ArgumentException(ex.Message & If(ex.InnerException Is Nothing, "", vbCrLf & ex.InnerException.Message))
        End Try

    End Sub

    Private Sub btnSaveNotransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveNotransaction.Click
        ' Here the parent is saved first, and no transaction wraps the three calls.
        Me.Parent1.Save()
        Me.Child1.Save()
        Me.Child2.Save()
    End Sub
End Class
