Imports System.Configuration
Imports MySqlConnector

''' <summary>
''' Puts each test's own rows into the MariaDB that stubs/start-mariadb.sh starts.
''' </summary>
Friend Module TestData
    Friend ReadOnly ConnectionString As String = ConfigurationManager.ConnectionStrings("TelerikPritaDexConnection").ConnectionString

    ''' <summary>
    ''' Two categories: the first with a rate and two cars, one rented by "First" and then by
    ''' "Last", one never rented; the second with one car. Names end in the fleet's own Tag; the
    ''' rows go again on Dispose.
    ''' </summary>
    Friend Class Fleet
        Implements IDisposable

        Public Tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Public CategoryID As Integer = Insert("Categories", "CategoryName", "Compact " & Tag, "ImageFileName", "compact.png")
        Public OtherCategoryID As Integer = Insert("Categories", "CategoryName", "Van " & Tag, "ImageFileName", "van.png")
        Public RentedCarID As Integer = Insert("Cars", "TagNumber", "R" & Tag, "Make", "Toyota", "Model", "Corolla", "CategoryID", CategoryID)
        Public IdleCarID As Integer = Insert("Cars", "TagNumber", "I" & Tag, "Make", "Honda", "Model", "Civic", "CategoryID", CategoryID)
        Public OtherCarID As Integer = Insert("Cars", "TagNumber", "V" & Tag, "Make", "Ford", "Model", "Transit", "CategoryID", OtherCategoryID)
        Public RentalRateID As Integer = Insert("RentalRates", "CategoryID", CategoryID, "Rate", 34.95D)
        Public FirstCustomerID As Integer = Insert("Customers", "FullName", "First " & Tag, "City", "Silver Spring")
        Public LastCustomerID As Integer = Insert("Customers", "FullName", "Last " & Tag, "City", "Rockville")
        Public EmployeeID As Integer = Insert("Employees", "FullName", "Clerk " & Tag, "HourlySalary", 12.5D)
        Public FirstOrderID As Integer = Insert("RentalOrders", "EmployeeID", EmployeeID, "CustomerID", FirstCustomerID, "CarID", RentedCarID, "OrderStatus", "Closed")
        Public LastOrderID As Integer = Insert("RentalOrders", "EmployeeID", EmployeeID, "CustomerID", LastCustomerID, "CarID", RentedCarID, "OrderStatus", "Open", "Days", 3)

        Public Sub Dispose() Implements IDisposable.Dispose
            Execute("DELETE FROM RentalOrders WHERE EmployeeID = @e; DELETE FROM Employees WHERE EmployeeID = @e; " &
                    "DELETE FROM Customers WHERE CustomerID IN (@f, @l); DELETE FROM RentalRates WHERE CategoryID = @c; " &
                    "DELETE FROM Cars WHERE CategoryID IN (@c, @o); DELETE FROM Categories WHERE CategoryID IN (@c, @o)",
                    "e", EmployeeID, "f", FirstCustomerID, "l", LastCustomerID, "c", CategoryID, "o", OtherCategoryID)
        End Sub
    End Class

    Private Function Insert(table As String, ParamArray namesAndValues() As Object) As Integer
        Dim names = Enumerable.Range(0, namesAndValues.Length \ 2).Select(Function(i) CStr(namesAndValues(2 * i)))
        Return Execute("INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (@" & String.Join(", @", names) & ")", namesAndValues)
    End Function

    ''' <summary>
    ''' Runs the SQL with each name given before its value as a parameter; gives the last inserted ID.
    ''' </summary>
    Private Function Execute(sql As String, ParamArray namesAndValues() As Object) As Integer
        Using connection As New MySqlConnection(ConnectionString)
            connection.Open()
            Dim command = connection.CreateCommand()
            command.CommandText = sql
            For i = 0 To namesAndValues.Length - 1 Step 2
                command.Parameters.AddWithValue("@" & CStr(namesAndValues(i)), namesAndValues(i + 1))
            Next
            command.ExecuteNonQuery()
            Return CInt(command.LastInsertedId)
        End Using
    End Function
End Module
