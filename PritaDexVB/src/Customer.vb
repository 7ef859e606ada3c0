''' <summary>
''' Holds one customer's licence, name and address data in plain get/set properties backed by
''' private fields, plus that customer's rental orders; every public property is Overridable, so a
''' subclass can replace any accessor.
''' </summary>
Public Class Customer
    Inherits EntitiesBase

    ''' <summary>
    ''' Stays 0 until CustomerID is set, and the string fields below stay Nothing until assigned.
    ''' </summary>
    Private _customerID As Integer
    Private _drvLicNumber As String
    Private _fullName As String
    Private _address As String
    Private _country As String
    Private _city As String
    Private _state As String
    Private _zipCode As String
    ''' <summary>
    ''' Assigned only in the constructor, so RentalOrders always hands out this same list instance.
    ''' </summary>
    Private _rentalOrders As IList(Of RentalOrder)

    Public Sub New()
        MyBase.New()
        ' Creating the list here means RentalOrders never returns Nothing on a new customer, so
        ' callers can add orders without a null check.
        Me._rentalOrders = New List(Of RentalOrder)()
    End Sub

    Public Overridable Property CustomerID As Integer
        Get
            Return _customerID
        End Get
        Set(ByVal value As Integer)
            _customerID = value
        End Set
    End Property

    Public Overridable Property DrvLicNumber As String
        Get
            Return _drvLicNumber
        End Get
        Set(ByVal value As String)
            _drvLicNumber = value
        End Set
    End Property

    Public Overridable Property FullName As String
        Get
            Return _fullName
        End Get
        Set(ByVal value As String)
            _fullName = value
        End Set
    End Property

    Public Overridable Property Address As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)
            _address = value
        End Set
    End Property

    Public Overridable Property Country As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            _country = value
        End Set
    End Property

    Public Overridable Property City As String
        Get
            Return _city
        End Get
        Set(ByVal value As String)
            _city = value
        End Set
    End Property

    Public Overridable Property State As String
        Get
            Return _state
        End Get
        Set(ByVal value As String)
            _state = value
        End Set
    End Property

    Public Overridable Property ZIPCode As String
        Get
            Return _zipCode
        End Get
        Set(ByVal value As String)
            _zipCode = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only stops callers from swapping the list, but they can still add or remove orders in
    ''' it.
    ''' </summary>
    Public Overridable ReadOnly Property RentalOrders As IList(Of RentalOrder)
        Get
            Return _rentalOrders
        End Get
    End Property
End Class
