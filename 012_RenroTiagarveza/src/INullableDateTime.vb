''' <summary>
''' COM-visible date-time value paired with a Null flag, so that an unset date can be represented.
''' </summary>
<System.Runtime.InteropServices.Guid("87263BE8-2DFD-49CB-BC67-0737770BA5C8")> _
Public Interface INullableDateTime

    Property DateTime() As System.DateTime
    Property Null() As Boolean

    Function [ToString]() As String

End Interface
