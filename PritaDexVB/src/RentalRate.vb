''' <summary>
''' Holds one rental rate row: its own key, the key of the category it prices and an optional
''' amount. Each value sits in a private field behind an overridable property, and the constructor
''' only runs the EntitiesBase constructor.
''' </summary>
Public Class RentalRate
    Inherits EntitiesBase

    Private _rentalRateID As Integer
    Private _categoryID As Integer
    ''' <summary>
    ''' The amount is nullable, so a rate row may carry no amount. Callers that read Rate.Value, as
    ''' the tests do, throw when it is empty.
    ''' </summary>
    Private _rate As Nullable(Of Decimal)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Property RentalRateID As Integer
        Get
            Return _rentalRateID
        End Get
        Set(ByVal value As Integer)
            _rentalRateID = value
        End Set
    End Property

    ''' <summary>
    ''' The key of the category the rate applies to; Category.RentalRates holds its rates.
    ''' </summary>
    Public Overridable Property CategoryID As Integer
        Get
            Return _categoryID
        End Get
        Set(ByVal value As Integer)
            _categoryID = value
        End Set
    End Property

    Public Overridable Property Rate As Nullable(Of Decimal)
        Get
            Return _rate
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _rate = value
        End Set
    End Property
End Class
