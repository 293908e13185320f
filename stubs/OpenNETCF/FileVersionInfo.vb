' Stand-in for the device library's FileVersionInfo: the product version parts read from the file.
Namespace Diagnostics
    Public Class FileVersionInfo
        Private ReadOnly info As System.Diagnostics.FileVersionInfo

        Private Sub New(ByVal info As System.Diagnostics.FileVersionInfo)
            Me.info = info
        End Sub

        Public Shared Function GetVersionInfo(ByVal fileName As String) As FileVersionInfo
            Return New FileVersionInfo(System.Diagnostics.FileVersionInfo.GetVersionInfo(fileName))
        End Function

        Public ReadOnly Property ProductMajorPart() As Integer
            Get
                Return info.ProductMajorPart
            End Get
        End Property

        Public ReadOnly Property ProductMinorPart() As Integer
            Get
                Return info.ProductMinorPart
            End Get
        End Property

        Public ReadOnly Property ProductBuildPart() As Integer
            Get
                Return info.ProductBuildPart
            End Get
        End Property

        Public ReadOnly Property ProductPrivatePart() As Integer
            Get
                Return info.ProductPrivatePart
            End Get
        End Property
    End Class
End Namespace
