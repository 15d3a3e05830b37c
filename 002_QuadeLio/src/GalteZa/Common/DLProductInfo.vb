Namespace GalteZa.Common
''' <summary>
''' Where the maker's products are installed. Each product records its executable when it starts
''' (DLProjectWrapper.InitReg writes it under the product's own registry key), and
''' GetProductExecutable reads it back: "" when the product never ran here.
''' </summary>
Public Class DLProductInfo
    ''' <summary>Powers of two, as in DLCommonFunctions.ProductsEnum.</summary>
    Public Enum ProductsEnum As Integer
        dbFileExplorer = DLCommonFunctions.ProductsEnum.DbFileExplorer
        SqlTableZip = 32
    End Enum

    Public Function GetProductExecutable(ByVal product As ProductsEnum) As String
        Dim reg As New DLRegistry With {.AppName = product.ToString, .autoCreatePath = False}
        Return CStr(reg.GetValue(DLProjectWrapper.ExecutablePathValue, "", False))
    End Function
End Class
End Namespace
