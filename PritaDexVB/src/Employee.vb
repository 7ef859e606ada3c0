' Holds an employee record as plain properties over private fields, plus the rental orders linked
' to it. No property checks or changes its value, so callers must do any validation.
Imports Telerik.OpenAccess
Imports Telerik.OpenAccess.Metadata

Public Class Employee
    Inherits EntitiesBase


Public Sub New()
    ' Creates the list here so that RentalOrders gives an empty list, not Nothing, for a new
    ' employee.
    Me._rentalOrders = New List(Of RentalOrder)()

End Sub

Public Overridable Property EmployeeID() As Integer
Get
Return Me._employeeID
End Get
Set(ByVal value As Integer)
Me._employeeID = value
End Set
End Property

Public Overridable Property EmployeeNumber() As String
Get
Return Me._employeeNumber
End Get
Set(ByVal value As String)
Me._employeeNumber = value
End Set
End Property

Public Overridable Property FirstName() As String
Get
Return Me._firstName
End Get
Set(ByVal value As String)
Me._firstName = value
End Set
End Property

Public Overridable Property LastName() As String
Get
Return Me._lastName
End Get
Set(ByVal value As String)
Me._lastName = value
End Set
End Property

''' <summary>
''' Stored separately and not built from FirstName and LastName, so changing either name leaves this
''' value as it was.
''' </summary>
Public Overridable Property FullName() As String
Get
Return Me._fullName
End Get
Set(ByVal value As String)
Me._fullName = value
End Set
End Property

''' <summary>
''' Nothing means no salary is set, which is different from a salary of zero.
''' </summary>
Public Overridable Property HourlySalary() As Nullable(Of Decimal)
Get
Return Me._hourlySalary
End Get
Set(ByVal value As Nullable(Of Decimal))
Me._hourlySalary = value
End Set
End Property

''' <summary>
''' There is no setter, so callers add or remove orders through the returned list itself.
''' </summary>
Public Overridable ReadOnly Property RentalOrders() As IList(Of RentalOrder)
Get
Return Me._rentalOrders
End Get
End Property

Public Overridable Property Title() As String
Get
Return Me._title
End Get
Set(ByVal value As String)
Me._title = value
End Set
End Property

Private _employeeID As Integer
Private _employeeNumber As String
Private _firstName As String
Private _lastName As String
Private _fullName As String
Private _title As String
Private _hourlySalary As Nullable(Of Decimal)
Private _rentalOrders As IList(Of RentalOrder)

End Class
