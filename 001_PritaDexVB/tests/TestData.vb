Imports System.Configuration
Imports MySqlConnector

''' <summary>
''' Puts each test's own rows into the MariaDB that stubs/start-mariadb.sh starts.
''' </summary>
Friend Module TestData
    Friend ReadOnly ConnectionString As String = ConfigurationManager.ConnectionStrings("TelerikPritaDexConnection").ConnectionString

    ''' <summary>
    ''' Two categories: the first with a rate and two cars, one rented by "First" and then by
    ''' "Last", one never rented; the second with one car. Names end in the fleet's own Tag.
    ''' </summary>
    Friend Class Fleet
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
    End Class

    Private Function Insert(table As String, ParamArray namesAndValues() As Object) As Integer
        Using connection As New MySqlConnection(ConnectionString)
            connection.Open()
            Dim command = connection.CreateCommand()
            Dim names As New List(Of String)
            For i = 0 To namesAndValues.Length - 1 Step 2
                names.Add(CStr(namesAndValues(i)))
                command.Parameters.AddWithValue("@" & names.Last(), namesAndValues(i + 1))
            Next
            command.CommandText = "INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (@" & String.Join(", @", names) & ")"
            command.ExecuteNonQuery()
            Return CInt(command.LastInsertedId)
        End Using
    End Function
End Module
