' Holds one rental order's data as plain backing fields and public properties, alongside the
' Telerik OpenAccess namespaces. Each property reads or writes its field directly, with no
' validation and no cross-field updates, so callers must keep related values consistent
' themselves.
Imports System
Imports Telerik.OpenAccess
Imports Telerik.OpenAccess.Metadata


''' <summary>
''' Every property is Overridable, so a derived type can intercept any get or set; this class itself
''' adds no behaviour beyond storage.
''' </summary>
Public Class RentalOrder
	Inherits EntitiesBase

#Region "Persistent Fields"

	Private _rentalOrderID As Integer

	Private _dateProcessed As Nullable(Of DateTime)

	''' <summary>
	''' The three key fields are non-nullable Integers and hold 0 until assigned. They are kept
	''' apart from the Car, Customer and Employee references, and setting one does not change the
	''' other.
	''' </summary>
	Private _employeeID As Integer

	Private _customerID As Integer

	Private _carID As Integer

	Private _tankLevel As String

	''' <summary>
	''' Mileage, dates, day count, rate and total are Nullable, so Nothing marks "not yet recorded".
	''' No check keeps MileageEnd at or above MileageStart or RentEndDate after RentStartDate.
	''' </summary>
	Private _mileageStart As Nullable(Of Integer)

	Private _mileageEnd As Nullable(Of Integer)

	Private _rentStartDate As Nullable(Of DateTime)

	Private _rentEndDate As Nullable(Of DateTime)

	''' <summary>
	''' Days is stored as given. Nothing here derives it from RentStartDate and RentEndDate.
	''' </summary>
	Private _days As Nullable(Of Integer)

	Private _rateApplied As Nullable(Of Decimal)

	''' <summary>
	''' OrderTotal is stored independently. For example, Days of 3 and RateApplied of 40 do not set
	''' it to 120 unless a caller does so.
	''' </summary>
	Private _orderTotal As Nullable(Of Decimal)

	Private _orderStatus As String

	''' <summary>
	''' These references default to Nothing until assigned.
	''' </summary>
	Private _car As Car

	Private _customer As Customer

	Private _employee As Employee

#End Region

#Region "Properties"

	Public Overridable Property RentalOrderID As Integer
		Get
			Return _rentalOrderID
		End Get
		Set(ByVal value As Integer)
			_rentalOrderID = value
		End Set
	End Property

	Public Overridable Property DateProcessed As Nullable(Of DateTime)
		Get
			Return _dateProcessed
		End Get
		Set(ByVal value As Nullable(Of DateTime))
			_dateProcessed = value
		End Set
	End Property

	Public Overridable Property EmployeeID As Integer
		Get
			Return _employeeID
		End Get
		Set(ByVal value As Integer)
			_employeeID = value
		End Set
	End Property

	Public Overridable Property CustomerID As Integer
		Get
			Return _customerID
		End Get
		Set(ByVal value As Integer)
			_customerID = value
		End Set
	End Property

	Public Overridable Property CarID As Integer
		Get
			Return _carID
		End Get
		Set(ByVal value As Integer)
			_carID = value
		End Set
	End Property

	Public Overridable Property TankLevel As String
		Get
			Return _tankLevel
		End Get
		Set(ByVal value As String)
			_tankLevel = value
		End Set
	End Property

	Public Overridable Property MileageStart As Nullable(Of Integer)
		Get
			Return _mileageStart
		End Get
		Set(ByVal value As Nullable(Of Integer))
			_mileageStart = value
		End Set
	End Property

	Public Overridable Property MileageEnd As Nullable(Of Integer)
		Get
			Return _mileageEnd
		End Get
		Set(ByVal value As Nullable(Of Integer))
			_mileageEnd = value
		End Set
	End Property

	Public Overridable Property RentStartDate As Nullable(Of DateTime)
		Get
			Return _rentStartDate
		End Get
		Set(ByVal value As Nullable(Of DateTime))
			_rentStartDate = value
		End Set
	End Property

	Public Overridable Property RentEndDate As Nullable(Of DateTime)
		Get
			Return _rentEndDate
		End Get
		Set(ByVal value As Nullable(Of DateTime))
			_rentEndDate = value
		End Set
	End Property

	Public Overridable Property Days As Nullable(Of Integer)
		Get
			Return _days
		End Get
		Set(ByVal value As Nullable(Of Integer))
			_days = value
		End Set
	End Property

	Public Overridable Property RateApplied As Nullable(Of Decimal)
		Get
			Return _rateApplied
		End Get
		Set(ByVal value As Nullable(Of Decimal))
			_rateApplied = value
		End Set
	End Property

	Public Overridable Property OrderTotal As Nullable(Of Decimal)
		Get
			Return _orderTotal
		End Get
		Set(ByVal value As Nullable(Of Decimal))
			_orderTotal = value
		End Set
	End Property

	Public Overridable Property OrderStatus As String
		Get
			Return _orderStatus
		End Get
		Set(ByVal value As String)
			_orderStatus = value
		End Set
	End Property

	''' <summary>
	''' Assigning Car leaves CarID unchanged. Code that switches cars must update both if it relies
	''' on the ID.
	''' </summary>
	Public Overridable Property Car As Car
		Get
			Return _car
		End Get
		Set(ByVal value As Car)
			_car = value
		End Set
	End Property

	Public Overridable Property Customer As Customer
		Get
			Return _customer
		End Get
		Set(ByVal value As Customer)
			_customer = value
		End Set
	End Property

	Public Overridable Property Employee As Employee
		Get
			Return _employee
		End Get
		Set(ByVal value As Employee)
			_employee = value
		End Set
	End Property


#End Region
End Class
