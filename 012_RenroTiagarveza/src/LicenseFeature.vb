Imports System.Runtime.InteropServices

''' <summary>
''' Defines a set of function for a license feature and should be implemented by all features and 
''' should be added to the enabled features array by the developer.
''' </summary>
<Guid("DBCAAF27-C5C9-4CBB-94F4-B76127CBCF6E")> _
Public Class LicenseFeature
    Implements ILicenseFeature

    ''' <summary>
    ''' Both fields start as empty strings, so a feature never given an ID or description reads back
    ''' as empty rather than Nothing.
    ''' </summary>
    Private m_featureID As String = ""
    Private m_featureDescription As String = ""

    Public Property FeatureDescription() As String Implements ILicenseFeature.FeatureDescription
        Get
            Return m_featureDescription
        End Get
        Set(ByVal value As String)
            m_featureDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does no checks, so any string, including Nothing or a duplicate ID, is stored as
    ''' given.
    ''' </summary>
    Public Property FeatureID() As String Implements ILicenseFeature.FeatureID
        Get
            Return m_featureID
        End Get
        Set(ByVal value As String)
            m_featureID = value
        End Set
    End Property

End Class
