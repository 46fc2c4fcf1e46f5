' Collects patient search criteria for a gateway X1V1PatientQueryFilter: each public property
' reads or writes the matching member of one held filter, and the Friend read-only
' objX1V1PatientQueryFilter gives that filter to other assembly code. Unlike the entity wrappers,
' this class carries no ComClass attribute, and its inner filter can never be replaced.
Imports Eu.Teltaza.X1V1Gateway

Public Class WrpX1V1PatientQueryFilter
    ''' <summary>
    ''' Created with the wrapper and never reassigned, so every property acts on the same filter
    ''' object, and criteria set earlier stay in place until they are overwritten.
    ''' </summary>
    Dim _X1V1PatientQueryFilter As New X1V1PatientQueryFilter

    ''' <summary>
    ''' Nullable, so a criterion that was never set reads back as whatever the inner filter starts
    ''' with, rather than being forced to zero here.
    ''' </summary>
    Public Property IdPersona As Long?
        Get
            Return _X1V1PatientQueryFilter.IdPersona
        End Get
        Set(ByVal value As Long?)
            _X1V1PatientQueryFilter.IdPersona = value
        End Set
    End Property

    Public Property IdRegionalePersona As String
        Get
            Return _X1V1PatientQueryFilter.IdRegionalePersona
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.IdRegionalePersona = value
        End Set
    End Property

    Public Property IdMaster As String
        Get
            Return _X1V1PatientQueryFilter.IdMaster
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.IdMaster = value
        End Set
    End Property

    Public Property TesseraSanitaria As String
        Get
            Return _X1V1PatientQueryFilter.TesseraSanitaria
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.TesseraSanitaria = value
        End Set
    End Property

    ''' <summary>
    ''' Text criteria are stored exactly as given; this wrapper does no trimming, case change or
    ''' format check.
    ''' </summary>
    Public Property CodiceFiscale As String
        Get
            Return _X1V1PatientQueryFilter.CodiceFiscale
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.CodiceFiscale = value
        End Set
    End Property

    Public Property Cognome As String
        Get
            Return _X1V1PatientQueryFilter.Cognome
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.Cognome = value
        End Set
    End Property

    Public Property Nome As String
        Get
            Return _X1V1PatientQueryFilter.Nome
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.Nome = value
        End Set
    End Property

    Public Property Sesso As String
        Get
            Return _X1V1PatientQueryFilter.Sesso
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.Sesso = value
        End Set
    End Property

    ''' <summary>
    ''' Passed through as Date?, so assigning Nothing stores Nothing in the filter instead of Date's
    ''' default value of 1 January 0001.
    ''' </summary>
    Public Property DataNascita As Date?
        Get
            Return _X1V1PatientQueryFilter.DataNascita
        End Get
        Set(ByVal value As Date?)
            _X1V1PatientQueryFilter.DataNascita = value
        End Set
    End Property

    Public Property CodiceInternoComuneNascita As Integer?
        Get
            Return _X1V1PatientQueryFilter.CodiceInternoComuneNascita
        End Get
        Set(ByVal value As Integer?)
            _X1V1PatientQueryFilter.CodiceInternoComuneNascita = value
        End Set
    End Property

    Public Property CodiceSTP As String
        Get
            Return _X1V1PatientQueryFilter.CodiceSTP
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.CodiceSTP = value
        End Set
    End Property

    Public Property CodiceTEAM As String
        Get
            Return _X1V1PatientQueryFilter.CodiceTEAM
        End Get
        Set(ByVal value As String)
            _X1V1PatientQueryFilter.CodiceTEAM = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live filter, not a copy, so later property writes still change what that code
    ''' holds.
    ''' </summary>
    Friend ReadOnly Property objX1V1PatientQueryFilter As X1V1PatientQueryFilter
        Get
            Return _X1V1PatientQueryFilter
        End Get
    End Property
End Class
