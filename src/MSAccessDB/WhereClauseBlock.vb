' Holds one condition made of two Field operands, an operator string and a connector that joins it
' to neighbouring conditions. The three-argument constructor sets the connector to "AND" without
' surrounding spaces, unlike Operators.AND. The parameterless constructor leaves all four
' properties Nothing.
Namespace MSAccessDB


    Public Class WhereClauseBlock

#Region " Constructors "

        Public Sub New()

        End Sub

        Public Sub New(ByVal pLeftField As Field, _
                       ByVal pOperator As String, _
                       ByVal pRightField As Field)
            Me.New(pLeftField, pOperator, pRightField, "AND")
        End Sub

        Public Sub New(ByVal pLeftField As Field, _
                       ByVal pOperator As String, _
                       ByVal pRightField As Field, ByVal pAndOR As String)
            MyBase.New()
            Me.LeftField = pLeftField
            Me.Operator = pOperator
            Me.RightField = pRightField
            Me.AndOR = pAndOR
        End Sub

#End Region

#Region " Properties "

        Public Property LeftField() As Field

        Public Property [Operator]() As String

        Public Property RightField() As Field

        Public Property AndOR() As String

#End Region

    End Class

End Namespace
