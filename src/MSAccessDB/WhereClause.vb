Namespace MSAccessDB

#Region " WhereClause "

    ''' <summary>
    ''' A typed list of WhereClauseBlock objects. Each block after the first is joined to the one
    ''' before by its AndOR, held as a block whose fields have no name, so GetWhereStatement writes
    ''' it bare between the bracketed blocks.
    ''' </summary>
    Public Class WhereClause

        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal pIndex As Integer) As WhereClauseBlock
            Get
                Return CType(List.Item(pIndex), WhereClauseBlock)
            End Get
        End Property

        Public Sub Add(ByVal pBlock As WhereClauseBlock)
            If List.Count > 0 Then List.Add(New WhereClauseBlock(New Field, pBlock.AndOR, New Field))
            List.Add(pBlock)
        End Sub

    End Class

#End Region

End Namespace
