Imports Xunit

''' <summary>
''' Runs the context's stored-procedure wrappers against Fleet rows. Calls given a type argument map
''' each row onto that class. Calls without one give rows that cast to Object arrays in column
''' order.
''' </summary>
Public Class ProcedureTests
    <Fact>
    Public Sub CarsWithLastUsedForOneCategoryGivesTheLatestCustomerOrNothing()
        Using fleet As New Fleet(), db As New PritaDexEntities()
            Dim cars = db.UspCarsWithLastUsedSel(Of CarsWithLastUsed)(fleet.CategoryID)
            ' The rented car comes before the idle one in the rows the procedure returns for the
            ' first category.
            Assert.Equal({fleet.RentedCarID, fleet.IdleCarID}, cars.Select(Function(c) c.CarID))
            Assert.Equal("Last " & fleet.Tag, cars(0).LastCustomerFullName)
            ' The idle car has no order, so its last customer comes back as Nothing.
            Assert.Null(cars(1).LastCustomerFullName)
            Assert.Equal("Compact " & fleet.Tag, cars(1).CategoryName)
            Assert.Contains(db.Cars, Function(c) c.CarID = fleet.IdleCarID)
        End Using
    End Sub

    <Fact>
    Public Sub CarsWithLastUsedForNothingGivesEveryCategoryAsObjectRows()
        Using fleet As New Fleet(), db As New PritaDexEntities()
            ' Passing Nothing selects every category. The rows are then picked out by the fleet's
            ' car IDs because the database may hold other rows.
            Dim rows = db.UspCarsWithLastUsedSel(Nothing).Cast(Of Object()).ToList()
            Dim rented = rows.Single(Function(r) CInt(r(0)) = fleet.RentedCarID)
            ' The columns are car ID, tag, make, model, category name and last customer's name.
            Assert.Equal({fleet.RentedCarID, "R" & fleet.Tag, "Toyota", "Corolla", "Compact " & fleet.Tag, "Last " & fleet.Tag}, rented)
            Assert.Equal("Van " & fleet.Tag, CStr(rows.Single(Function(r) CInt(r(0)) = fleet.OtherCarID)(4)))
        End Using
    End Sub

    <Fact>
    Public Sub CarsSelListsEveryCar()
        Using fleet As New Fleet(), db As New PritaDexEntities()
            Assert.Equal("V" & fleet.Tag, db.UspCarsSel(Of Car)().Single(Function(c) c.CarID = fleet.OtherCarID).TagNumber)
            Assert.Equal({fleet.OtherCarID, "V" & fleet.Tag, "Ford", "Transit", fleet.OtherCategoryID},
                         db.UspCarsSel().Cast(Of Object()).Single(Function(r) CInt(r(0)) = fleet.OtherCarID))
        End Using
    End Sub

    <Fact>
    Public Sub CarSelGivesTheCarOfAKnownIDAndNoRowForAnUnknownOne()
        Using fleet As New Fleet(), db As New PritaDexEntities()
            Dim car = db.UspCarSel(Of Car)(fleet.IdleCarID).Single()
            Assert.Equal("I" & fleet.Tag, car.TagNumber)
            Assert.Equal(fleet.CategoryID, car.CategoryID)
            Assert.Equal("I" & fleet.Tag, CStr(DirectCast(db.UspCarSel(fleet.IdleCarID).Single(), Object())(1)))
            ' An ID of -1 matches no row, so both the typed and the untyped call give an empty
            ' result instead of failing.
            Assert.Empty(db.UspCarSel(Of Car)(-1))
            Assert.Empty(db.UspCarSel(-1))
        End Using
    End Sub
End Class
