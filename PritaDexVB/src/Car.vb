''' <summary>
''' Holds one car row's key, tag number, make, model and category key in private fields behind
''' overridable properties. It derives from EntitiesBase, and its constructor only runs the base
''' constructor. The tests fill it from db.Cars, from category.Cars and from the typed UspCarsSel
''' and UspCarSel calls.
''' </summary>
Public Class Car
    Inherits EntitiesBase

    ''' <summary>
    ''' The fields follow the column order of the untyped UspCarsSel rows that the tests read: car
    ''' ID, tag number, make, model and category key.
    ''' </summary>
    Private _carID As Integer
    Private _tagNumber As String
    Private _make As String
    Private _model As String
    Private _categoryID As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Property CarID As Integer
        Get
            Return _carID
        End Get
        Set(ByVal value As Integer)
            _carID = value
        End Set
    End Property

    Public Overridable Property TagNumber As String
        Get
            Return _tagNumber
        End Get
        Set(ByVal value As String)
            _tagNumber = value
        End Set
    End Property

    Public Overridable Property Make As String
        Get
            Return _make
        End Get
        Set(ByVal value As String)
            _make = value
        End Set
    End Property

    Public Overridable Property Model As String
        Get
            Return _model
        End Get
        Set(ByVal value As String)
            _model = value
        End Set
    End Property

    ''' <summary>
    ''' The key of the car's category; Category.Cars holds the cars that carry its CategoryID.
    ''' </summary>
    Public Overridable Property CategoryID As Integer
        Get
            Return _categoryID
        End Get
        Set(ByVal value As Integer)
            _categoryID = value
        End Set
    End Property
End Class
