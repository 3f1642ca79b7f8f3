''' <summary>
''' COM-visible pair of a feature ID and its description.
''' </summary>
<System.Runtime.InteropServices.Guid("5E760A4F-5799-4CF1-BEED-827CAA2BA233")> _
Public Interface ILicenseFeature

    Property FeatureID() As String
    Property FeatureDescription() As String

End Interface
