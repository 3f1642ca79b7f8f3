' Edits one job variable inside a data-bound list. DataItem receives the bound
' JobVariableListItem, and OnDataBinding fills the value box from it. The read-only properties
' later read the entered value, and the name, OID and type, back from the control texts.
Imports RenroTia.adTempus.Shared
Public Class JobVariableValueEntry
    Inherits System.Web.UI.UserControl

    Public Const HiddenValuePlaceholder As String = "********"

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Property Variable As JobVariableListItem = Nothing
    Public Property DataItem As Object
        Get
            Return Variable
        End Get
        Set(value As Object)
            ' Assigning Object to the typed property converts at run time, so an item that is not
            ' a JobVariableListItem fails with an InvalidCastException.
            Variable = value
        End Set
    End Property

    Protected Overrides Sub OnDataBinding(e As System.EventArgs)

        MyBase.OnDataBinding(e)

        If Variable Is Nothing Then Exit Sub

        ' An override wins over the stored value. A hidden value shows the placeholder, which
        ' EnteredValue returns unchanged if the user leaves it unedited.
        If Variable.ValueOverride IsNot Nothing Then
            newValue.Text = Variable.ValueOverride
        ElseIf Variable.ValueHidden Then
            newValue.Text = HiddenValuePlaceholder
        Else
            newValue.Text = Variable.VariableValue
        End If


    End Sub

    Public ReadOnly Property VariableName As String
        Get
            Return variableNameControl.Text
        End Get
    End Property

    Public ReadOnly Property VariableOID As RenroTia.adTempus.Shared.OID
        Get
            Return RenroTia.adTempus.Shared.OID.ParseOID(variableOIDControl.Text)
        End Get
    End Property

    Public ReadOnly Property VariableType As RenroTia.adTempus.Shared.JobVariableType
        Get
            ' Enum.Parse throws if the text is neither a JobVariableType member name nor a number.
            Return CType([Enum].Parse(GetType(RenroTia.adTempus.Shared.JobVariableType), variableTypeControl.Text), RenroTia.adTempus.Shared.JobVariableType)
        End Get
    End Property

    Public ReadOnly Property EnteredValue As String
        Get
            Return newValue.Text
        End Get
    End Property
End Class
