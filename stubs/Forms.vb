' Stand-in for the forms framework, which is not to be had here: a form that holds its primary business
' object, controls that show and edit the current row of a business object, a toolstrip that drives it,
' and a plain header and theme.
Namespace MicroFour.StrataFrame.UI.Windows.Forms

    Public Class StandardForm
        Inherits Form

        Public Property PrimaryBusinessObject As Business.BusinessLayer
    End Class

    ''' <summary>
    ''' Shows the current row's BindingField; read-only while the business object is idle.
    ''' </summary>
    Public Class Textbox
        Inherits Global.System.Windows.Forms.TextBox

        Public WithEvents BusinessObject As Business.BusinessLayer
        Public Property BindingField As String
        Public Property BindingEditable As Boolean
        Public Property BusinessObjectEvaluated As Boolean
        Public Property IgnoreManageReadOnlyState As Boolean

        Private Sub BusinessObject_Refreshed() Handles BusinessObject.Refreshed
            Text = CStr(BusinessObject.GetFieldValue(BindingField))
            If Not IgnoreManageReadOnlyState Then Me.ReadOnly = BusinessObject.EditingState = Business.BusinessEditingState.Idle
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If BusinessObject IsNot Nothing Then BusinessObject.SetFieldValue(BindingField, Text)
        End Sub
    End Class

    ''' <summary>
    ''' Shows the current row's BindingField; read-only while the business object is idle.
    ''' </summary>
    Public Class NumericUpDown
        Inherits Global.System.Windows.Forms.NumericUpDown

        Public WithEvents BusinessObject As Business.BusinessLayer
        Public Property BindingField As String
        Public Property BusinessObjectEvaluated As Boolean
        Public Property IgnoreManageReadOnlyState As Boolean

        Private Sub BusinessObject_Refreshed() Handles BusinessObject.Refreshed
            Value = CDec(BusinessObject.GetFieldValue(BindingField))
            If Not IgnoreManageReadOnlyState Then Me.ReadOnly = BusinessObject.EditingState = Business.BusinessEditingState.Idle
        End Sub

        ''' <summary>
        ''' Writes back a value within the bounds as soon as it is typed or stepped to, so that a toolstrip
        ''' button, which takes no focus, saves it.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim typed As Decimal
            If BusinessObject IsNot Nothing AndAlso Decimal.TryParse(Text, typed) AndAlso typed >= Minimum AndAlso typed <= Maximum Then BusinessObject.SetFieldValue(BindingField, typed)
        End Sub
    End Class

    ''' <summary>
    ''' Shows its text, or the current row's BindingField when it has a business object.
    ''' </summary>
    Public Class Label
        Inherits Global.System.Windows.Forms.Label

        Public WithEvents BusinessObject As Business.BusinessLayer
        Public Property BindingField As String
        Public Property IgnoreManageReadOnlyState As Boolean
        Public Property ParentContainer As Form

        Private Sub BusinessObject_Refreshed() Handles BusinessObject.Refreshed
            Text = CStr(BusinessObject.GetFieldValue(BindingField))
        End Sub
    End Class

    ''' <summary>
    ''' Drives its form's PrimaryBusinessObject: First, Prior, Next, Last, New, Edit, Delete, Undo and Save
    ''' buttons, enabled as the business object's state allows, and the rules that the last Save broke.
    ''' </summary>
    Public Class MaintenanceFormToolStrip
        Inherits ToolStrip

        Public WithEvents ParentContainer As StandardForm
        Public Property UseAlternateThemeColors As Boolean
        Private WithEvents _BusinessObject As Business.BusinessLayer
        Private ReadOnly _BrokenRules As New ToolStripLabel() With {.Name = "BrokenRules", .ForeColor = Color.Red}

        Public Sub New()
            MyBase.New()
            For Each name As String In {"First", "Prior", "Next", "Last", "New", "Edit", "Delete", "Undo", "Save"}
                Items.Add(New ToolStripButton(name, Nothing, AddressOf Button_Click, name))
            Next
            Items.Add(_BrokenRules)
        End Sub

        Private Sub ParentContainer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ParentContainer.Load
            _BusinessObject = ParentContainer.PrimaryBusinessObject
            BusinessObject_Refreshed()
        End Sub

        Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            Select Case CType(sender, ToolStripItem).Name
                Case "First" : _BusinessObject.MoveAbsolute(0)
                Case "Prior" : _BusinessObject.MoveAbsolute(_BusinessObject.CurrentRowIndex - 1)
                Case "Next" : _BusinessObject.MoveAbsolute(_BusinessObject.CurrentRowIndex + 1)
                Case "Last" : _BusinessObject.MoveAbsolute(_BusinessObject.Count - 1)
                Case "New" : _BusinessObject.Add()
                Case "Edit" : _BusinessObject.Edit()
                Case "Delete" : _BusinessObject.DeleteCurrentRow()
                Case "Undo" : _BusinessObject.Undo()
                Case "Save" : _BusinessObject.Save()
            End Select
        End Sub

        Private Sub BusinessObject_Refreshed() Handles _BusinessObject.Refreshed
            Dim idle As Boolean = _BusinessObject.EditingState = Business.BusinessEditingState.Idle
            Dim index As Integer = _BusinessObject.CurrentRowIndex
            Items("First").Enabled = idle AndAlso index > 0
            Items("Prior").Enabled = idle AndAlso index > 0
            Items("Next").Enabled = idle AndAlso index < _BusinessObject.Count - 1
            Items("Last").Enabled = idle AndAlso index < _BusinessObject.Count - 1
            Items("New").Enabled = idle
            Items("Edit").Enabled = idle AndAlso index >= 0
            Items("Delete").Enabled = idle AndAlso index >= 0
            Items("Undo").Enabled = Not idle
            Items("Save").Enabled = Not idle
            _BrokenRules.Text = String.Join("; ", _BusinessObject.BrokenRules)
        End Sub
    End Class

    ''' <summary>
    ''' A plain header: Title in bold over DetailText on a gradient.
    ''' </summary>
    Public Class GradientFormHeader
        Inherits Control

        Public Property DetailText As String
        Public Property ParentContainer As Form
        Public Property PropertyToLocalize As String
        Public Property Title As String

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Using background As New Drawing2D.LinearGradientBrush(ClientRectangle, Color.White, Color.LightSteelBlue, 0.0F), titleFont As New Font(Font, FontStyle.Bold)
                e.Graphics.FillRectangle(background, ClientRectangle)
                e.Graphics.DrawString(Title, titleFont, Brushes.Black, 10, 10)
                e.Graphics.DrawString(DetailText, Font, Brushes.Black, 20, 32)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Stand-in for the theme renderer: it holds its settings and draws nothing.
    ''' </summary>
    Public Class DefaultApplicationTheme
        Inherits Component

        Public Property SynchronizingObject As ISynchronizeInvoke
        Public Property Theme As ApplicationThemeName

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Enum ApplicationThemeName
        Office2007Blue
    End Enum

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class BusinessFieldDisplayInEditorAttribute
        Inherits Attribute
    End Class

End Namespace
