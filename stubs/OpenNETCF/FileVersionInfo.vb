' Stand-in for the device library's FileVersionInfo: the product version parts read from the file.
Namespace Diagnostics
    Public Class FileVersionInfo
        Public ReadOnly ProductMajorPart, ProductMinorPart, ProductBuildPart, ProductPrivatePart As Integer

        Private Sub New(ByVal info As System.Diagnostics.FileVersionInfo)
            ProductMajorPart = info.ProductMajorPart
            ProductMinorPart = info.ProductMinorPart
            ProductBuildPart = info.ProductBuildPart
            ProductPrivatePart = info.ProductPrivatePart
        End Sub

        Public Shared Function GetVersionInfo(ByVal fileName As String) As FileVersionInfo
            Return New FileVersionInfo(System.Diagnostics.FileVersionInfo.GetVersionInfo(fileName))
        End Function
    End Class
End Namespace
