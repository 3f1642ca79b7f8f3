' Wraps ComboBox and ListBox so that their selected item and indexed items are typed as ListData.
' Each getter casts the base control's item, and each setter stores the value in the base control.
Option Compare Text
Option Strict On
Option Explicit On 

Imports System.Windows.Forms

' Drop-in replacement for combobox.
Public Class ListDataComboBox
    Inherits System.Windows.Forms.ComboBox

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' These use Shadows rather than Overrides, so the typed members apply only when the control is
    ''' referenced as this class. CType throws InvalidCastException for a stored item that isn't
    ''' ListData, and Nothing passes through.
    ''' </summary>
    Public Shadows Property SelectedItem() As ListData
        Get
            Return CType(MyBase.SelectedItem, ListData)
        End Get
        Set(ByVal Value As Listdata)
            MyBase.SelectedItem = Value
        End Set
    End Property

    Default Public Shadows Property Item(ByVal index As System.Int32) As ListData
        Get
            Return CType(MyBase.Items(index), ListData)
        End Get
        Set(ByVal Value As ListData)
            MyBase.Items(index) = Value
        End Set
    End Property

End Class

Public Class ListDataListBox
    Inherits System.Windows.Forms.ListBox

    Sub New()
        MyBase.New()
    End Sub

    Public Shadows Property SelectedItem() As ListData
        Get
            Return CType(MyBase.SelectedItem, ListData)
        End Get
        Set(ByVal Value As ListData)
            MyBase.SelectedItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the same typed access as the combo box; index range checks come from the base Items
    ''' collection.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As System.Int32) As ListData
        Get
            Return CType(MyBase.Items(index), ListData)
        End Get
        Set(ByVal Value As ListData)
            MyBase.Items(index) = Value
        End Set
    End Property

End Class
