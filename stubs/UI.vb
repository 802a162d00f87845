' Stand-in for the framework's UI, Messaging and Security namespaces: localization settings and the
' Windows Forms controls that show and edit business objects.
Imports System.ComponentModel
Imports System.Reflection
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.Messaging

Namespace Security
    Public Class PermissionInfo
    End Class
End Namespace

Namespace Messaging
    Public Enum MessageKeyDataType
        Int
    End Enum
End Namespace

Namespace UI

    Public NotInheritable Class Localization
        Public Shared Property MessageKeyType As MessageKeyDataType
        Public Shared Property MessageLocaleID As Integer

        ''' <summary>The locale of the current UI culture; no saved choice exists here.</summary>
        Public Shared Function GetActiveLanguage(ByVal applicationKey As String) As Integer
            Return Globalization.CultureInfo.CurrentUICulture.LCID
        End Function
    End Class

End Namespace

Namespace UI.Windows.Forms

    Public Class StandardForm
        Inherits Global.System.Windows.Forms.Form

        Public Property PrimaryBusinessObject As BusinessLayer
        ''' <summary>
        ''' In this stub the flag is only stored and nothing reads it, whereas the framework's
        ''' StandardForm uses it to decide whether to ask about saving pending changes when the form
        ''' closes.
        ''' </summary>
        Public Property AutoShowSaveChangesMessage As Boolean = True
    End Class

    Public Class Label
        Inherits Global.System.Windows.Forms.Label

        Public Property ParentContainer As ContainerControl
        Public Property IgnoreManageReadOnlyState As Boolean
    End Class

    Public Class Button
        Inherits Global.System.Windows.Forms.Button

        Public Property ParentContainer As ContainerControl
    End Class

    ''' <summary>Shows the BindingField of its business object's current row, and writes what is typed back to it.</summary>
    Public Class Textbox
        Inherits Global.System.Windows.Forms.TextBox

        Public Property BindingEditable As Boolean
        Public Property BusinessObjectEvaluated As Boolean
        Public Property IgnoreManageReadOnlyState As Boolean

        Private _BusinessObject As BusinessLayer
        Private _BindingField As String
        Private _Showing As Boolean

        Public Property BusinessObject As BusinessLayer
            Get
                Return _BusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                If _BusinessObject IsNot Nothing Then RemoveHandler _BusinessObject.CurrentRowChanged, AddressOf ShowField
                _BusinessObject = value
                If value IsNot Nothing Then AddHandler value.CurrentRowChanged, AddressOf ShowField
                ShowField()
            End Set
        End Property

        Public Property BindingField As String
            Get
                Return _BindingField
            End Get
            Set(ByVal value As String)
                _BindingField = value
                ShowField()
            End Set
        End Property

        Private ReadOnly Property IsBound As Boolean
            Get
                Return _BusinessObject IsNot Nothing AndAlso Not String.IsNullOrEmpty(_BindingField)
            End Get
        End Property

        Private Sub ShowField()
            If Not IsBound Then Return
            _Showing = True
            Text = If(_BusinessObject.CurrentRow Is Nothing, "", CStr(_BusinessObject.FieldDescriptor(_BindingField).GetValue(_BusinessObject)))
            _Showing = False
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If IsBound AndAlso Not _Showing AndAlso _BusinessObject.CurrentRow IsNot Nothing Then
                _BusinessObject.FieldDescriptor(_BindingField).SetValue(_BusinessObject, Text)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then BusinessObject = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class BusinessObjectTranslationItem
        Public Property SourceBusinessObject As String
        Public Property DestinationBusinessObject As String
    End Class

    ''' <summary>Shows a child form modally over ParentForm, on ParentForm's own business objects.</summary>
    Public Class ChildFormDialog
        Inherits Component

        Public Property ChildForm As String
        Public Property ParentForm As Form
        Public ReadOnly Property BusinessObjectTranslations As New List(Of BusinessObjectTranslationItem)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Function ShowDialog() As DialogResult
            Using child = CType(ParentForm.GetType().Assembly.CreateInstance(ChildForm), Form)
                For Each item In BusinessObjectTranslations
                    Dim destination = FormField(child, item.DestinationBusinessObject)
                    Dim replaced = destination.GetValue(child)
                    Dim replacement = FormField(ParentForm, item.SourceBusinessObject).GetValue(ParentForm)
                    destination.SetValue(child, replacement)
                    Repoint(child.Controls, replaced, CType(replacement, BusinessLayer))
                Next
                Return child.ShowDialog(ParentForm)
            End Using
        End Function

        ' "FormName._Field" names a field of the form.
        Private Shared Function FormField(ByVal form As Form, ByVal name As String) As FieldInfo
            Return form.GetType().GetField(name.Substring(name.IndexOf("."c) + 1), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        End Function

        Private Shared Sub Repoint(ByVal controls As Control.ControlCollection, ByVal replaced As Object, ByVal replacement As BusinessLayer)
            For Each control As Control In controls
                Dim box = TryCast(control, Textbox)
                If box IsNot Nothing AndAlso box.BusinessObject Is replaced Then box.BusinessObject = replacement
                Repoint(control.Controls, replaced, replacement)
            Next
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class BusinessFieldDisplayInEditorAttribute
        Inherits Attribute
    End Class

End Namespace
