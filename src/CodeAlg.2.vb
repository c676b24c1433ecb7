Partial Module CodeAlg
End Module
