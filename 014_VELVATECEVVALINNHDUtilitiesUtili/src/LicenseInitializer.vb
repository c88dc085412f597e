Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Checks out the first available ArcGIS product licence and the extensions asked for, and says
''' why when none can be had.
''' </summary>
Public Class LicenseInitializer

    ''' <summary>
    ''' One AoInitialize serves every call, so ShutdownApplication acts on whatever
    ''' InitializeApplication checked out.
    ''' </summary>
    Private ReadOnly _pAoInitialize As IAoInitialize = New AoInitialize
    ''' <summary>
    ''' Reasons pile up across calls and are never cleared; LicenseMessage returns them.
    ''' </summary>
    Private ReadOnly _pMessage As New Text.StringBuilder

    ''' <summary>
    ''' Products are tried in array order. The first one that ends checked out is kept, and the
    ''' result is True only if each extension then checks out. A status of Available is replaced by
    ''' the result of Initialize, and any other status is logged before the next product is tried.
    ''' </summary>
    Public Function InitializeApplication(ByVal pProductCodes As esriLicenseProductCode(), ByVal pExtensionCodes As esriLicenseExtensionCode()) As Boolean
        For Each pProduct As esriLicenseProductCode In pProductCodes
            Dim pStatus As esriLicenseStatus = _pAoInitialize.IsProductCodeAvailable(pProduct)
            If pStatus = esriLicenseStatus.esriLicenseAvailable Then pStatus = _pAoInitialize.Initialize(pProduct)
            If pStatus <> esriLicenseStatus.esriLicenseCheckedOut Then
                _pMessage.AppendLine(String.Format("Product {0}: {1}", pProduct, pStatus))
                Continue For
            End If
            ' A Nothing array means no extensions are needed. A failed extension returns False at
            ' once, without trying later products.
            For Each pExtension As esriLicenseExtensionCode In If(pExtensionCodes, New esriLicenseExtensionCode() {})
                pStatus = _pAoInitialize.CheckOutExtension(pExtension)
                If pStatus <> esriLicenseStatus.esriLicenseCheckedOut Then
                    _pMessage.AppendLine(String.Format("Extension {0}: {1}", pExtension, pStatus))
                    Return False
                End If
            Next
            Return True
        Next
        ' Reached when every product failed or the array was empty; the heading goes before the
        ' per-product lines.
        _pMessage.Insert(0, "No ArcGIS product licence is available." & vbCrLf)
        Return False
    End Function

    Public Function LicenseMessage() As String
        Return _pMessage.ToString()
    End Function

    Public Sub ShutdownApplication()
        _pAoInitialize.Shutdown()
    End Sub

End Class
