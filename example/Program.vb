Imports PritaDexVB
Imports Telerik.OpenAccess.RT
Imports Telerik.OpenAccess.RT.OID
Imports Telerik.OpenAccess.SPI

''' <summary>
''' Prints the categories with their cars and rates, the cars with their last customer (for the
''' category ID given as first argument, else all), all cars and the car whose ID is the second
''' argument; then has the runtime's stand-in make a PritaDex.Category persistent, load it again by
''' its identity, change its name and save it.
''' </summary>
Module Program
    Sub Main(args As String())
        Using db As New PritaDexEntities()
            Console.WriteLine("Categories:")
            For Each category In db.Categories.OrderBy(Function(c) c.CategoryID)
                Console.WriteLine($"  {category.CategoryID} {category.CategoryName}: cars {String.Join(", ", category.Cars.Select(Function(c) c.TagNumber))}; rates {String.Join(", ", category.RentalRates.Select(Function(r) r.Rate))}")
            Next
            Dim categoryID As Integer? = If(args.Length > 0, CInt(args(0)), Nothing)
            Console.WriteLine($"Cars with their last customer, category {If(categoryID, "all")}:")
            For Each car In db.UspCarsWithLastUsedSel(Of CarsWithLastUsed)(categoryID)
                Console.WriteLine($"  {car.CarID} {car.TagNumber} {car.Make} {car.Model} ({car.CategoryName}): {If(car.LastCustomerFullName, "never rented")}")
            Next
            Console.WriteLine("All cars:")
            For Each row As Object() In db.UspCarsSel()
                Console.WriteLine("  " & String.Join(" ", row))
            Next
            If args.Length > 1 Then
                Console.WriteLine($"Car {args(1)}:")
                For Each car In db.UspCarSel(Of Car)(CInt(args(1)))
                    Console.WriteLine($"  {car.TagNumber} {car.Make} {car.Model}, category {car.CategoryID}")
                Next
            End If
        End Using

        Dim store As New Dictionary(Of IObjectId, Object())()
        Dim creator As New InMemoryPersistenceManager(store)
        creator.MakePersistent(New PritaDex.Category With {.CategoryID = 9, .CategoryName = "Luxury", .ImageFileName = "luxury.png"})
        creator.SaveChanges()
        Dim manager As New InMemoryPersistenceManager(store)
        Dim id As New IntIdentity(GetType(PritaDex.Category), 9)
        Dim luxury = DirectCast(manager.GetObjectById(id), PritaDex.Category)
        Console.WriteLine($"Category {luxury.CategoryID} loaded by identity: {luxury.CategoryName}, {luxury.ImageFileName}")
        luxury.CategoryName = "Premium"
        Console.WriteLine($"Renamed: persistent {luxury.OpenAccessEnhancedIsPersistent()}, new {luxury.OpenAccessEnhancedIsNew()}, CategoryName dirty {luxury.OpenAccessEnhancedIsDirty("CategoryName")}")
        manager.SaveChanges()
        Console.WriteLine($"Saved: the store holds {String.Join(", ", store(id).Skip(1).Take(3))}; CategoryName dirty {luxury.OpenAccessEnhancedIsDirty("CategoryName")}")
    End Sub
End Module
