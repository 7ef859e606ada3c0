/*
 * Checks the persistence-capable Category against the in-memory persistence manager and class
 * registry, using a store that the constructor seeds for each test. Each test builds its own
 * manager over that store and takes Category through one stage: registration, making a new object
 * persistent, hollow loading by identity, dirty tracking and saving, detaching, and slot and key
 * edge cases. Store rows are object arrays in the registry's field order: slot 0 is Cars, 1
 * CategoryID, 2 CategoryName, 3 ImageFileName and 4 RentalRates.
 */
namespace PritaDex.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using PritaDexVB;
    using Telerik.OpenAccess.RT;
    using Telerik.OpenAccess.RT.OID;
    using Telerik.OpenAccess.SPI;
    using Xunit;
    using Category = PritaDex.Category;

    public class CategoryTests
    {
        /// <summary>
        /// IntIdentity is a record, so any IntIdentity of Category and 7 finds this store entry and
        /// the same managed object.
        /// </summary>
        private static readonly IntIdentity VanId = new IntIdentity(typeof(Category), 7);
        private readonly List<Car> vanCars = new List<Car> { new Car { CarID = 3, TagNumber = "8AG3584" } };
        private readonly List<RentalRate> vanRates = new List<RentalRate> { new RentalRate { Rate = 52.75m } };
        private readonly Dictionary<IObjectId, object[]> store = new Dictionary<IObjectId, object[]>();

        public CategoryTests()
        {
            // The seeded lists go into the row by reference, so the Assert.Same checks below show
            // that loading hands back these very objects.
            store[VanId] = new object[] { vanCars, 7, "Van", "van.png", vanRates };
        }

        [Fact]
        public void FirstUseRegistersItsFiveFieldsAndTheModelsTypes()
        {
            // A Category is constructed before the registry is read, so the lookups below find
            // Category's registration.
            new Category();
            PersistentClassesRegistry.Registration registration = PersistentClassesRegistry.Types[typeof(Category)];
            Assert.Equal(typeof(IntIdentity), registration.IdType);
            Assert.Equal(new[] { "Cars", "CategoryID", "CategoryName", "ImageFileName", "RentalRates" }, registration.FieldInfos.Select(field => field.PropertyName));
            Assert.Equal(new[] { "CategoryID" }, registration.FieldInfos.Where(field => field.IsPrimaryKey).Select(field => field.PropertyName));
            Assert.IsType<Category>(registration.CreateInstance());
            // KnownTypes must contain all six model types and may hold more.
            Assert.Superset(new HashSet<Type> { typeof(Category), typeof(RentalOrder), typeof(Customer), typeof(Employee), typeof(Car), typeof(RentalRate) }, PersistentClassesRegistry.KnownTypes.ToHashSet());
        }

        [Fact]
        public void NewCategoryMadePersistentIsNewWithItsValuesTakenAndItsId()
        {
            var manager = new InMemoryPersistenceManager(store);
            var category = new Category { CategoryID = 9, CategoryName = "Luxury", ImageFileName = "luxury.png" };
            manager.MakePersistent(category);
            Assert.True(category.OpenAccessEnhancedIsPersistent());
            // New stays true until SaveChanges, and MakePersistent marks every slot dirty, so the
            // save writes all five slots.
            Assert.True(category.OpenAccessEnhancedIsNew());
            Assert.Equal(new IntIdentity(typeof(Category), 9), category.OpenAccessEnhancedGetObjectId());
            Assert.Same(manager, category.OpenAccessEnhancedGetPersistenceManager());
            manager.SaveChanges();
            Assert.False(category.OpenAccessEnhancedIsNew());
            // The store had no row for 9, so SaveChanges creates one; the string "9" parses to the
            // same identity as the int 9.
            Assert.Equal(new object[] { category.Cars, 9, "Luxury", "luxury.png", category.RentalRates }, store[new IntIdentity(typeof(Category), "9")]);
        }

        [Fact]
        public void CategoryLoadedByIdentityTakesItsKeyAndLoadsTheOtherFieldsOnFirstRead()
        {
            var manager = new InMemoryPersistenceManager(store);
            var category = (Category)manager.GetObjectById(VanId);
            Assert.Equal(7, category.CategoryID);
            // Only slot 1 starts loaded, because the manager marks as loaded exactly the fields
            // flagged as primary key, whose value comes from the identity.
            Assert.Equal(new[] { false, true, false, false, false }, Enumerable.Range(0, 5).Select(slot => manager.isLoaded(category, slot)));
            Assert.Equal("Van", category.CategoryName);
            Assert.True(manager.isLoaded(category, 2));
            Assert.Equal("van.png", category.ImageFileName);
            // Loading copies the row's reference, so the category holds the seeded list itself.
            Assert.Same(vanCars, category.Cars);
            Assert.Same(vanRates, category.RentalRates);
            // A second lookup returns the managed object instead of making a new hollow one.
            Assert.Same(category, manager.GetObjectById(VanId));
            Assert.False(category.OpenAccessEnhancedIsNew());
        }

        [Fact]
        public void ChangedCategoryIsDirtyByNameUntilSaved()
        {
            var manager = new InMemoryPersistenceManager(store);
            var category = (Category)manager.GetObjectById(VanId);
            category.CategoryName = "Minivan";
            Assert.Equal("Minivan", category.CategoryName);
            Assert.True(category.OpenAccessEnhancedIsDirty("CategoryName"));
            Assert.False(category.OpenAccessEnhancedIsDirty("ImageFileName"));
            // The manager holds the set as dirty slot 2 and writes it to the store only on
            // SaveChanges.
            Assert.Equal("Van", store[VanId][2]);
            // Adding to the list goes through no setter, so only MakeDirty marks Cars; the list is
            // the seeded vanCars, which the store row also holds.
            category.Cars.Add(new Car { CarID = 4 });
            category.OpenAccessEnhancedMakeDirty("Cars");
            Assert.True(category.OpenAccessEnhancedIsDirty("Cars"));
            manager.SaveChanges();
            Assert.Equal("Minivan", store[VanId][2]);
            // Two cars: the seeded car 3 and the added car 4.
            Assert.Equal(2, ((IList<Car>)store[VanId][0]).Count);
            Assert.False(category.OpenAccessEnhancedIsDirty("CategoryName"));
        }

        [Fact]
        public void DetachedCategoryKeepsItsValuesAndAnswersNoStateQuery()
        {
            var manager = new InMemoryPersistenceManager(store);
            var category = (Category)manager.GetObjectById(VanId);
            manager.Detach(category);
            category.OpenAccessEnhancedMakeDirty("CategoryName");
            category.ImageFileName = "minivan.png";
            // Detach loaded every missing slot first, so "Van" comes from the store, while
            // "minivan.png" is the local set.
            Assert.Equal(new object[] { 7, "Van", "minivan.png" }, new object[] { category.CategoryID, category.CategoryName, category.ImageFileName });
            Assert.Same(vanCars, category.Cars);
            Assert.False(category.OpenAccessEnhancedIsPersistent() || category.OpenAccessEnhancedIsTransactional() || category.OpenAccessEnhancedIsNew()
                || category.OpenAccessEnhancedIsDirty("CategoryName") || category.OpenAccessEnhancedIsDeleted());
            Assert.Null(category.OpenAccessEnhancedGetObjectId());
            Assert.Null(category.OpenAccessEnhancedGetPersistenceManager());
            // The set was made after Detach, so the store keeps the old image name.
            Assert.Equal("van.png", store[VanId][3]);
        }

        [Fact]
        public void InvalidSlotsAndKeyCopiesFollowTheSingleIntIdentity()
        {
            var category = new Category();
            // Slots run from 0 to 4, so 5 and -1 are expected to throw.
            Assert.Throws<MemberAccessException>(() => category.OpenAccessEnhancedReplaceField(5));
            Assert.Throws<MemberAccessException>(() => category.OpenAccessEnhancedProvideField(-1));
            Assert.Throws<MemberAccessException>(() => category.OpenAccessEnhancedCopyKeyFieldsToObjectId(VanId));
            // "12" parses to key 12, which goes into CategoryID; building an identity from the
            // object again gives the same IntIdentity.
            category.OpenAccessEnhancedCopyKeyFieldsFromObjectId(category.OpenAccessEnhancedNewObjectIdInstance("12"));
            Assert.Equal(12, category.CategoryID);
            Assert.Equal(new IntIdentity(typeof(Category), 12), category.OpenAccessEnhancedNewObjectIdInstance());
        }
    }
}
