Partial Module CodeAlg

#Region "Global Variables"

#End Region

End Module
