' Stand-in for the maker's clsSNAME name master class (not available): the program only hands it
' the connection, the common object and the company.
Namespace clsSNAME

    Public Class mclsSNAME

        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer         ' 会社

    End Class

End Namespace
