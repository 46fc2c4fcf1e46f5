' Combines a list of WrpX1V1Patient wrappers with one held X1V1PatientList whose DataTable is read
' and set through Table.
Imports System.Collections.Generic
Imports Eu.Teltaza.X1V1Gateway
Imports System.Data

Public Class WrpX1V1PatientList
    Inherits List(Of WrpX1V1Patient)

    Dim _X1V1PatientsList As New X1V1PatientList

    Public Property Table As DataTable
        Get
            Return _X1V1PatientsList.Table
        End Get
        Set(ByVal value As DataTable)
            _X1V1PatientsList.Table = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so the inner list stays fixed for this wrapper's lifetime.
    ''' </summary>
    Friend ReadOnly Property objX1V1PatientList As X1V1PatientList
        Get
            Return _X1V1PatientsList
        End Get
    End Property
End Class
