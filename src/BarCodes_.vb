Partial Module BarCodes

#Region "Barcode Code 39 basic set of characters"


#End Region

End Module
