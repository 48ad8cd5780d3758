' Keeps a typed list of OleDbParameter objects for the Database query methods, which read each
' item's name and value in list order and copy them onto their commands. The string overload of
' Add builds the parameter from a name and a value.
Namespace MSAccessDB

#Region " ParameterCollection "

    Public Class ParameterCollection

        Inherits CollectionBase

        Default Public Property Item(ByVal pIndex As Integer) As OleDb.OleDbParameter
            Get
                Return CType(List.Item(pIndex), OleDb.OleDbParameter)
            End Get
            Set(ByVal Value As OleDb.OleDbParameter)
                List.Item(pIndex) = Value
            End Set
        End Property

        Public Overloads Sub Add(ByVal pParam As OleDb.OleDbParameter)
            List.Add(pParam)
        End Sub

        Public Overloads Sub Add(ByVal pParamName As String, ByVal pParamValue As Object)
            List.Add(New OleDb.OleDbParameter(pParamName, pParamValue))
        End Sub

    End Class

#End Region


End Namespace
