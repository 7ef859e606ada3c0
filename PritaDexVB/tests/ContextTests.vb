Imports Telerik.OpenAccess.Metadata
Imports Xunit

''' <summary>
''' Checks against rows seeded by Fleet that PritaDexEntities opens both through its parameterless
''' constructor and through an explicit connection string with backend configuration and rlinq
''' metadata. It also checks that the Categories, Cars, RentalRates, Customers, Employees and
''' RentalOrders sets resolve their lists and references.
''' </summary>
Public Class ContextTests
    <Fact>
    Public Sub OpensByConfiguredNameAndByConnectionString()
        ' Using disposes in reverse order, so the contexts close before Fleet deletes the rows
        ' they read.
        Using fleet As New Fleet(), named As New PritaDexEntities(),
              direct As New PritaDexEntities(ConnectionString, PritaDexEntities.GetBackendConfiguration(), XmlMetadataSource.FromAssemblyResource("PritaDex.rlinq"))
            Assert.Equal("Compact " & fleet.Tag, named.Categories.Single(Function(c) c.CategoryID = fleet.CategoryID).CategoryName)
            Assert.Equal("Compact " & fleet.Tag, direct.Categories.Single(Function(c) c.CategoryID = fleet.CategoryID).CategoryName)
        End Using
    End Sub

    <Fact>
    Public Sub QueriesTheSixSetsWithTheirListsAndReferences()
        Using fleet As New Fleet(), db As New PritaDexEntities()
            Dim category = db.Categories.Single(Function(c) c.CategoryID = fleet.CategoryID)
            ' The tags are sorted so the check does not depend on the order Cars yields; the
            ' rented and idle cars both belong to the first category.
            Assert.Equal({"I" & fleet.Tag, "R" & fleet.Tag}, category.Cars.Select(Function(c) c.TagNumber).OrderBy(Function(t) t))
            Assert.Equal(34.95D, category.RentalRates.Single().Rate.Value)
            Assert.Equal("V" & fleet.Tag, db.Cars.Single(Function(c) c.CategoryID = fleet.OtherCategoryID).TagNumber)
            Assert.Equal(fleet.CategoryID, db.RentalRates.Single(Function(r) r.RentalRateID = fleet.RentalRateID).CategoryID)
            ' Only the "Last" customer's order exists for that customer, so Single finds exactly
            ' one order.
            Assert.Equal(fleet.LastOrderID, db.Customers.Single(Function(c) c.CustomerID = fleet.LastCustomerID).RentalOrders.Single().RentalOrderID)
            ' The count is two because the fleet's "First" and "Last" orders both name the same
            ' clerk.
            Assert.Equal(2, db.Employees.Single(Function(e) e.EmployeeID = fleet.EmployeeID).RentalOrders.Count)
            Dim order = db.RentalOrders.Single(Function(o) o.RentalOrderID = fleet.LastOrderID)
            Assert.Equal(3, order.Days)
            Assert.Equal("R" & fleet.Tag, order.Car.TagNumber)
            Assert.Equal("Last " & fleet.Tag, order.Customer.FullName)
            Assert.Equal(12.5D, order.Employee.HourlySalary.Value)
        End Using
    End Sub
End Class
