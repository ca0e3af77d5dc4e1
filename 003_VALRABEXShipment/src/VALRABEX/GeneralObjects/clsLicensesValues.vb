Namespace VALRABEX.GeneralObjects
''' <summary>
''' Holds nine string values, each behind a read/write property that stores and returns the text as
''' given, with no parsing, trimming or checks.
''' </summary>
Public Class clsLicensesValues
    Private mLicense As String
    Private mLicenseLength As String
    Private mValid As String
    Private mNL As String
    Private mNLL As String
    Private mNLCK As String
    Private mFC As String
    Private mFCL As String
    Private mLT As String

    ''' <summary>
    ''' Calling Reset here means a new instance starts with every field set to an empty string, not
    ''' Nothing, so callers can read any property at once.
    ''' </summary>
    Public Sub New()
        Me.Reset()
    End Sub

    ''' <summary>
    ''' Sets all nine fields to empty strings, so one instance can be reused. Callers cannot tell a
    ''' value that was never set from one set to "".
    ''' </summary>
    Public Sub Reset()
        mLicense = ""
        mLicenseLength = ""
        mValid = ""
        mNL = ""
        mNLL = ""
        mFC = ""
        mFCL = ""
        mLT = ""
        mNLCK = ""
    End Sub

    Public Property License() As String
        Get
            Return mLicense
        End Get
        Set(ByVal value As String)
            mLicense = value
        End Set
    End Property


    ''' <summary>
    ''' The length is kept as text and is never compared with License, so the two can disagree.
    ''' </summary>
    Public Property LicenseLength() As String
        Get
            Return mLicenseLength
        End Get
        Set(ByVal value As String)
            mLicenseLength = value
        End Set
    End Property

    ''' <summary>
    ''' Any text is accepted here; nothing converts it to a Boolean.
    ''' </summary>
    Public Property Valid() As String
        Get
            Return mValid
        End Get
        Set(ByVal value As String)
            mValid = value
        End Set
    End Property

    Public Property NL() As String
        Get
            Return mNL
        End Get
        Set(ByVal value As String)
            mNL = value
        End Set
    End Property

    Public Property NLL() As String
        Get
            Return mNLL
        End Get
        Set(ByVal value As String)
            mNLL = value
        End Set
    End Property

    Public Property NLCK() As String
        Get
            Return mNLCK
        End Get
        Set(ByVal value As String)
            mNLCK = value
        End Set
    End Property

    Public Property FC() As String
        Get
            Return mFC
        End Get
        Set(ByVal value As String)
            mFC = value
        End Set
    End Property

    Public Property FCL() As String
        Get
            Return mFCL
        End Get
        Set(ByVal value As String)
            mFCL = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other setters, this one stores Nothing if given it; only a later Reset puts ""
    ''' back.
    ''' </summary>
    Public Property LT() As String
        Get
            Return mLT
        End Get
        Set(ByVal value As String)
            mLT = value
        End Set
    End Property
End Class
End Namespace
