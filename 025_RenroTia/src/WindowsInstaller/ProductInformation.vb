' Gathers a Windows Installer product's name, version string, patch codes and feature names from a
' product code, through MSIUtil and MSIInterop. All reads happen in the constructor. Any exception
' there is swallowed, leaving whatever was gathered so far and the rest at its defaults. The
' properties only return the stored values and never query again.
Option Compare Text
Option Strict On

Imports System.Text

Namespace WindowsInstaller

Public Class ProductInformation
    Private myProductID As String
    ''' <summary>
    ''' Empty means MSI returned no name, which ProductInstalled reports as not installed.
    ''' </summary>
    Private myProductName As String = ""
    Private patchCollection As New List(Of String)
    Private featureCollection As New List(Of String)
    Private myInstalledVersion As String = ""

    ''' <summary>
    ''' Returns the live list, so changes made by callers change this object.
    ''' </summary>
    Public ReadOnly Property InstalledFeatures() As List(Of String)
        Get
            Return featureCollection
        End Get
    End Property


    Public ReadOnly Property InstalledVersion() As String
        Get
            Return myInstalledVersion
        End Get
    End Property

    Public ReadOnly Property Patches() As List(Of String)
        Get
            Return patchCollection
        End Get
    End Property

    Public ReadOnly Property ProductCode() As String
        Get
            Return myProductID
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Return myProductName
        End Get
    End Property

    Public ReadOnly Property ProductInstalled() As Boolean
        Get
            Return myProductName.Length > 0
        End Get
    End Property

    ''' <summary>
    ''' mProductID must be set first, because GetMSIProperty reads ProductCode. An empty name
    ''' returns early, so the version stays empty and both lists stay empty.
    ''' </summary>
    Public Sub New(ByVal productID As String)
        Try
            myProductID = productID

            myProductName = GetMSIProperty("ProductName")
            If (myProductName.Length = 0) Then
                Return
            End If

            myInstalledVersion = GetMSIProperty("VersionString")

            LoadPatches()
            LoadFeatures()
        Catch ex As Exception

        End Try
    End Sub
    Public Function GetMSIProperty(ByVal propertyKey As String) As String
        Return MSIUtil.GetMSIProperty(ProductCode, propertyKey)
    End Function

    ''' <summary>
    ''' Enumerates by increasing index until NoMoreItems. A result other than NoError or NoMoreItems
    ''' adds nothing, and the index still advances. The buffers are recreated each pass, and the
    ''' patch buffer of 39 holds a braced GUID plus its terminator. This method has no handler of
    ''' its own, so exceptions reach the constructor's catch.
    ''' </summary>
    Private Sub LoadPatches()
        patchCollection.Clear()
        Dim index As UInt32 = 0
        Dim patchCode As StringBuilder
        Dim result As MsiError
        Dim transforms As StringBuilder
        Dim transformsLength As UInt32 = 0

        Do
            transforms = New StringBuilder(1000)
            transformsLength = CType(1000, UInt32)
            patchCode = New StringBuilder(39)

            result = MSIInterop.MsiEnumPatches(ProductCode, index, patchCode, transforms, transformsLength)
            If (result = MsiError.NoError) Then
                patchCollection.Add(patchCode.ToString)
            End If
            index += CType(1, UInt32)
        Loop While (result <> MsiError.NoMoreItems)
    End Sub


    ''' <summary>
    ''' Uses the same index loop as LoadPatches, keeping only the feature names.
    ''' </summary>
    Private Sub LoadFeatures()
        Dim index As UInt32 = 0
        Dim featureName As StringBuilder
        Dim result As MsiError
        Dim installState As StringBuilder
        featureCollection.Clear()

        Do
            featureName = New StringBuilder(1000)
            installState = New StringBuilder(1000)

            result = MSIInterop.MsiEnumFeatures(ProductCode, index, featureName, installState)
            If (result = MsiError.NoError) Then
                featureCollection.Add(featureName.ToString)
            End If
            index += CType(1, UInt32)
        Loop While (result <> MsiError.NoMoreItems)
    End Sub
End Class
End Namespace
