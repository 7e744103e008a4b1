Imports GalraNo.Shared.Licensing.License

Public Class NGCLicenseTests

    <Fact>
    Public Sub ValidateLicense_RefusesEhrAndEpm_WhenNoLicenceCanBeRead()
        Dim oLicense As New NGCLicense()
        oLicense.MMMisc.SuppressMessageBox = True

        Assert.False(oLicense.ValidateLicense(Product.ngEMR, False))
        Assert.False(oLicense.ValidateLicense(Product.talbeTra, False))
    End Sub

    <Theory>
    <InlineData("0123456789ABCDEF0123456789ABCDEF", NGCLicense.DecryptCodes.ngFailedDecryption)>
    <InlineData("EMR|not a licence", NGCLicense.DecryptCodes.ngGeneralFailure)>
    Public Sub ValidateLicense_RefusesKeyThatDoesNotDecrypt(sKey As String, eExpected As NGCLicense.DecryptCodes)
        Dim oLicense As New NGCLicense(True) With {.UtilMgrMode = True}
        oLicense.Definitions(Product.ngEMR).LicenseKey = sKey

        Assert.Equal(eExpected, oLicense.DecryptLicense(sKey))
        Assert.False(oLicense.ValidateLicense(Product.ngEMR, True))
    End Sub

    <Theory>
    <InlineData(Product.ngEMR, "EMR", "Enterprise EHR", Product.ngUndefined)>
    <InlineData(Product.talbeTra, "EPM", "Enterprise PM", Product.ngUndefined)>
    <InlineData(Product.ngDocumentImportExport, "DOCIE", "Document Import/Export", Product.ngEMR)>
    <InlineData(Product.ngAuditReportingTool, "ART", "Audit Reporting Tool", Product.ngUndefined)>
    <InlineData(Product.ngNPP, "NEXTPENPR", "NextPen Print", Product.ngUndefined)>
    Public Sub Definitions_GiveProductNamesAndParent(eProduct As Product, sID As String, sName As String, eParent As Product)
        Dim oProduct = New NGCDefinitions().Products(eProduct)

        Assert.Equal(sID, oProduct.ProductID)
        Assert.Equal(sName, oProduct.ProductName)
        Assert.Equal(eParent, oProduct.ParentProduct)
    End Sub

    <Fact>
    Public Sub Definitions_GiveEachProductAndLimitItsOwnSlot()
        Dim oDefinitions As New NGCDefinitions
        Dim asProducts = Enumerable.Range(0, oDefinitions.ProductCount).Select(Function(i) oDefinitions(CType(i, Product)).ProductID).Where(Function(s) s <> "")
        Dim asLimits = Enumerable.Range(0, oDefinitions.LimitCount).Select(Function(i) oDefinitions.Limits(CType(i, Limit)).LimitID).Where(Function(s) s <> "")

        Assert.Equal(52, asProducts.Distinct().Count())
        Assert.Equal(59, asLimits.Distinct().Count())
    End Sub
End Class
