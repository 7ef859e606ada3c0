/*
 * Category is a persistent record with an integer key, a name, an image file name and two lists,
 * Cars and RentalRates. Its public properties read and write the fields through static accessors.
 * While a StateManager is attached, those accessors hand reads of unloaded slots and all writes to
 * the manager; while none is attached, they use the plain fields. The state manager moves values
 * in and out by slot number through ReplaceField and ProvideField. The static constructor
 * registers the five slots, the IntIdentity key type and a factory with PersistentClassesRegistry.
 * The NewInstance overloads build instances already bound to a manager.
 */
namespace PritaDex
{
    using System;
    using System.ComponentModel;
    using System.Collections.Generic;
    using Telerik.OpenAccess;
    using Telerik.OpenAccess.SPI;
    using Telerik.OpenAccess.SPI.dataobjects;
    using Telerik.OpenAccess.RT;
    using System.Reflection;
    using PritaDexVB;

    /// <summary>
    /// Empty abstract base with only a protected constructor; Category registers with
    /// superClassType null, so nothing persistent comes from here.
    /// </summary>
    public abstract class EntitiesBase
    {
        protected EntitiesBase()
        {
        }
    }

    /// <summary>
    /// The state manager drives this type through the PersistenceCapable members below, addressing
    /// each field by a slot number from zero to four.
    /// </summary>
    public class Category : EntitiesBase, Telerik.OpenAccess.SPI.dataobjects.PersistenceCapable
    {
        private string imageFileName;
        private string categoryName;
        private int categoryID;
        /// <summary>
        /// This field is never assigned in this class, so it stays at its default of zero, and each
        /// slot number below equals its local index.
        /// </summary>
        private static readonly int OpenAccessEnhancedInheritedFieldCount;
        /// <summary>
        /// Stays null until OpenAccessEnhancedReplaceStateManager sets it; every member treats null
        /// as detached and falls back to the plain fields or returns false or null.
        /// </summary>
        [NonSerialized]
        protected StateManager OpenAccessEnhancedStateManager;
        /// <summary>
        /// Set only by OpenAccessEnhancedReplaceFlags from the manager's value; the two string
        /// accessors check it before they consult the manager.
        /// </summary>
        [NonSerialized]
        protected short OpenAccessEnhancedFlags;
        /// <summary>
        /// Set to 5 in the static constructor; it must match the cases in ReplaceField and
        /// ProvideField and the length of the registered field array.
        /// </summary>
        private static readonly int OpenAccessEnhancedSlotCount;

        /// <summary>
        /// Both lists start empty, so a detached Category returns non-null collections.
        /// </summary>
        private IList<RentalRate> rentalRates = new List<RentalRate>();
        private IList<Car> cars = new List<Car>();

        public virtual string ImageFileName
        {
            get
            {
                return OpenAccessEnhancedGetimageFileName(this);
            }
            set
            {
                OpenAccessEnhancedSetimageFileName(this, value);
            }
        }

        public virtual string CategoryName
        {
            get
            {
                return OpenAccessEnhancedGetcategoryName(this);
            }
            set
            {
                OpenAccessEnhancedSetcategoryName(this, value);
            }
        }

        public virtual int CategoryID
        {
            get
            {
                return OpenAccessEnhancedGetcategoryID(this);
            }
            set
            {
                OpenAccessEnhancedSetcategoryID(this, value);
            }
        }

        /// <summary>
        /// There is no setter; the list can only be swapped through the static
        /// OpenAccessEnhancedSetrentalRates.
        /// </summary>
        public virtual IList<RentalRate> RentalRates
        {                
            get
            {
                return OpenAccessEnhancedGetrentalRates(this);
            }
        }

        public virtual IList<Car> Cars
        {                
            get
            {
                return OpenAccessEnhancedGetcars(this);
            }
        }

        public Category()
        {
        }
        /// <summary>
        /// This and the following query methods each return false, or null for the object-returning
        /// ones, when no manager is attached, so a new unsaved Category reports not persistent, not
        /// new and not dirty.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool OpenAccessEnhancedIsPersistent()
        {
            if (OpenAccessEnhancedStateManager == null)
                return false;
            return OpenAccessEnhancedStateManager.isPersistent(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool OpenAccessEnhancedIsTransactional()
        {
            if (OpenAccessEnhancedStateManager == null)
                return false;
            return OpenAccessEnhancedStateManager.isTransactional(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool OpenAccessEnhancedIsNew()
        {
            if (OpenAccessEnhancedStateManager == null)
                return false;
            return OpenAccessEnhancedStateManager.isNew(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool OpenAccessEnhancedIsDirty(string fieldName)
        {
            if (OpenAccessEnhancedStateManager == null)
                return false;
            return OpenAccessEnhancedStateManager.isDirty(this, fieldName);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool OpenAccessEnhancedIsDeleted()
        {
            if (OpenAccessEnhancedStateManager == null)
                return false;
            return OpenAccessEnhancedStateManager.isDeleted(this);
        }
        /// <summary>
        /// Detached instances ignore this call; nothing is recorded until a manager is attached.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void OpenAccessEnhancedMakeDirty(string fieldName)
        {
            if (OpenAccessEnhancedStateManager == null)
                return;
            OpenAccessEnhancedStateManager.makeDirty(this, fieldName);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IPersistenceManager OpenAccessEnhancedGetPersistenceManager()
        {
            if (OpenAccessEnhancedStateManager == null)
                return null;
            return OpenAccessEnhancedStateManager.GetPersistenceManager(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IObjectId OpenAccessEnhancedGetObjectId()
        {
            if (OpenAccessEnhancedStateManager == null)
                return null;
            return OpenAccessEnhancedStateManager.getObjectId(this);
        }
        /// <summary>
        /// When attached and slot 0 is not loaded, the manager supplies the value and receives the
        /// current field as an argument; once the slot is loaded, the field itself is returned.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public IList<Car> OpenAccessEnhancedGetcars(Category instance)
        {
            StateManager sm = instance.OpenAccessEnhancedStateManager;
            if (sm != null)
            {
                int slot = 0 + OpenAccessEnhancedInheritedFieldCount;
                if (!sm.isLoaded(instance, slot))
                    return (IList<Car>)sm.getObjectField(instance, slot, instance.cars);
            }
            return instance.cars;
        }
        /// <summary>
        /// When attached, the manager receives both the old and the new list and this method
        /// returns without assigning the field; only detached instances assign it directly.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public void OpenAccessEnhancedSetcars(Category instance, IList<Car> value)
        {
            StateManager sm = instance.OpenAccessEnhancedStateManager;
            if (sm != null)
            {
                sm.setObjectField(instance, 0 + OpenAccessEnhancedInheritedFieldCount, instance.cars, value);
                return;
            }
            instance.cars = value;
        }
        /// <summary>
        /// Reads the key field directly with no manager or load check, unlike the other getters.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public int OpenAccessEnhancedGetcategoryID(Category instance)
        {
            return instance.categoryID;
        }
        /// <summary>
        /// Slot 1; attached instances pass the change to the manager instead of writing the field.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public void OpenAccessEnhancedSetcategoryID(Category instance, int value)
        {
            StateManager sm = instance.OpenAccessEnhancedStateManager;
            if (sm != null)
            {
                sm.setIntField(instance, 1 + OpenAccessEnhancedInheritedFieldCount, instance.categoryID, value);
                return;
            }
            instance.categoryID = value;
        }
        /// <summary>
        /// The manager is consulted only when the flags are positive. For example, with flags 0 and
        /// a manager attached, the current field value is returned as is.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public string OpenAccessEnhancedGetcategoryName(Category instance)
        {
            if (instance.OpenAccessEnhancedFlags > 0)
            {
                StateManager sm = instance.OpenAccessEnhancedStateManager;
                if (sm != null)
                {
                    int slot = 2 + OpenAccessEnhancedInheritedFieldCount;
                    if (!sm.isLoaded(instance, slot))
                        return sm.getStringField(instance, slot, instance.categoryName);
                }
            }
            return instance.categoryName;
        }
        /// <summary>
        /// This test is != 0 while the getter tests &gt; 0, so with negative flags a write goes to
        /// the manager but a read returns the field directly.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public void OpenAccessEnhancedSetcategoryName(Category instance, string value)
        {
            if (instance.OpenAccessEnhancedFlags != 0)
            {
                StateManager sm = instance.OpenAccessEnhancedStateManager;
                if (sm != null)
                {
                    sm.setStringField(instance, 2 + OpenAccessEnhancedInheritedFieldCount, instance.categoryName, value);
                    return;
                }
            }
            instance.categoryName = value;
        }
        /// <summary>
        /// Same pattern as the name getter, using slot 3.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public string OpenAccessEnhancedGetimageFileName(Category instance)
        {
            if (instance.OpenAccessEnhancedFlags > 0)
            {
                StateManager sm = instance.OpenAccessEnhancedStateManager;
                if (sm != null)
                {
                    int slot = 3 + OpenAccessEnhancedInheritedFieldCount;
                    if (!sm.isLoaded(instance, slot))
                        return sm.getStringField(instance, slot, instance.imageFileName);
                }
            }
            return instance.imageFileName;
        }
        /// <summary>
        /// Same pattern as the name setter, using slot 3.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public void OpenAccessEnhancedSetimageFileName(Category instance, string value)
        {
            if (instance.OpenAccessEnhancedFlags != 0)
            {
                StateManager sm = instance.OpenAccessEnhancedStateManager;
                if (sm != null)
                {
                    sm.setStringField(instance, 3 + OpenAccessEnhancedInheritedFieldCount, instance.imageFileName, value);
                    return;
                }
            }
            instance.imageFileName = value;
        }
        /// <summary>
        /// Same pattern as the cars getter, using slot 4.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public IList<RentalRate> OpenAccessEnhancedGetrentalRates(Category instance)
        {
            StateManager sm = instance.OpenAccessEnhancedStateManager;
            if (sm != null)
            {
                int slot = 4 + OpenAccessEnhancedInheritedFieldCount;
                if (!sm.isLoaded(instance, slot))
                    return (IList<RentalRate>)sm.getObjectField(instance, slot, instance.rentalRates);
            }
            return instance.rentalRates;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public void OpenAccessEnhancedSetrentalRates(Category instance, IList<RentalRate> value)
        {
            StateManager sm = instance.OpenAccessEnhancedStateManager;
            if (sm != null)
            {
                sm.setObjectField(instance, 4 + OpenAccessEnhancedInheritedFieldCount, instance.rentalRates, value);
                return;
            }
            instance.rentalRates = value;
        }
        /// <summary>
        /// An attached manager is asked for the replacement via replacingStateManager, and its
        /// answer is stored, which may differ from newSM; a detached instance simply takes newSM.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedReplaceStateManager(StateManager newSM)
        {
            if (OpenAccessEnhancedStateManager != null)
                OpenAccessEnhancedStateManager = OpenAccessEnhancedStateManager.replacingStateManager(this, newSM);
            else
                OpenAccessEnhancedStateManager = newSM;
        }
        /// <summary>
        /// Writes the value the manager supplies for one slot into the backing field. For example,
        /// index 3 minus 0 selects case 3 and sets imageFileName. Any index outside 0 to 4 throws
        /// MemberAccessException. A manager must be attached, because the field is dereferenced
        /// without a null check.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedReplaceField(int index)
        {
            switch (index - OpenAccessEnhancedInheritedFieldCount)
            {
                case 0:
                    cars = (IList < Car >) OpenAccessEnhancedStateManager.replacingObjectField(this, index);
                    break;
                case 1:
                    categoryID = OpenAccessEnhancedStateManager.replacingIntField(this, index);
                    break;
                case 2:
                    categoryName = OpenAccessEnhancedStateManager.replacingStringField(this, index);
                    break;
                case 3:
                    imageFileName = OpenAccessEnhancedStateManager.replacingStringField(this, index);
                    break;
                case 4:
                    rentalRates = (IList < RentalRate >) OpenAccessEnhancedStateManager.replacingObjectField(this, index);
                    break;
                default:
                    throw new MemberAccessException("Internal error: struct slot access (replaceField_invalidSlotNumber, slot=-1)");
            }
        }
        /// <summary>
        /// Mirror of ReplaceField: reports the current backing-field value of one slot to the
        /// manager, with the same slot mapping and the same exception for unknown slots.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedProvideField(int index)
        {
            switch (index - OpenAccessEnhancedInheritedFieldCount)
            {
                case 0:
                    OpenAccessEnhancedStateManager.providedObjectField(this, index, cars);
                    break;
                case 1:
                    OpenAccessEnhancedStateManager.providedIntField(this, index, categoryID);
                    break;
                case 2:
                    OpenAccessEnhancedStateManager.providedStringField(this, index, categoryName);
                    break;
                case 3:
                    OpenAccessEnhancedStateManager.providedStringField(this, index, imageFileName);
                    break;
                case 4:
                    OpenAccessEnhancedStateManager.providedObjectField(this, index, rentalRates);
                    break;
                default:
                    throw new MemberAccessException("Internal error: struct slot access (provideField_invalidSlotNumber, slot=-1)");
            }
        }
        /// <summary>
        /// Does nothing when detached; otherwise the manager prepares this instance for
        /// serialization.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedPreSerialize()
        {
            if (OpenAccessEnhancedStateManager == null)
                return;
            OpenAccessEnhancedStateManager.preSerialize(this);
        }
        /// <summary>
        /// Without a manager the flags keep their current value, which is zero on a fresh instance.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedReplaceFlags()
        {
            if (OpenAccessEnhancedStateManager == null)
                return;
            OpenAccessEnhancedFlags = OpenAccessEnhancedStateManager.replacingFlags(this);
        }
        /// <summary>
        /// Slots are replaced in array order; an invalid number throws midway and leaves the
        /// earlier slots already replaced. A null array throws NullReferenceException.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedReplaceFields(int[] fieldNumbers)
        {
            for (int i = 0; i < fieldNumbers.Length; i++)
            {
                OpenAccessEnhancedReplaceField(fieldNumbers[i]);
            }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedProvideFields(int[] fieldNumbers)
        {
            for (int i = 0; i < fieldNumbers.Length; i++)
            {
                OpenAccessEnhancedProvideField(fieldNumbers[i]);
            }
        }
        /// <summary>
        /// Handed to RegisterType as the CreateInstance delegate, so the registry can build an
        /// empty Category.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static private PersistenceCapable OpenAccessEnhancedCreateInstance()
        {
            return new Category();
        }
        /// <summary>
        /// Runs once, before the type is first used, and registers this class's field layout.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static Category ()
        {
            // The length of fieldInfos and the count in OpenAccessEnhancedGetManagedFieldCount.
            OpenAccessEnhancedSlotCount = 5;
            // The array index of each entry is its slot number and must match the accessors and
            // switch cases; GetField returns null if a field named here is renamed.
            PersistentClassesRegistry.RegistryFieldInfo[] fieldInfos = new PersistentClassesRegistry.RegistryFieldInfo[OpenAccessEnhancedSlotCount];
            fieldInfos[0] = new PersistentClassesRegistry.RegistryFieldInfo(typeof(Category).GetField("cars", BindingFlags.Instance| BindingFlags.NonPublic), false, false, false, "Cars");
            // Only this entry has its first flag set, and categoryID is also the field filled from
            // the IntIdentity key.
            fieldInfos[1] = new PersistentClassesRegistry.RegistryFieldInfo(typeof(Category).GetField("categoryID", BindingFlags.Instance| BindingFlags.NonPublic), true, false, false, "CategoryID");
            fieldInfos[2] = new PersistentClassesRegistry.RegistryFieldInfo(typeof(Category).GetField("categoryName", BindingFlags.Instance| BindingFlags.NonPublic), false, true, false, "CategoryName");
            fieldInfos[3] = new PersistentClassesRegistry.RegistryFieldInfo(typeof(Category).GetField("imageFileName", BindingFlags.Instance| BindingFlags.NonPublic), false, true, false, "ImageFileName");
            fieldInfos[4] = new PersistentClassesRegistry.RegistryFieldInfo(typeof(Category).GetField("rentalRates", BindingFlags.Instance| BindingFlags.NonPublic), false, false, false, "RentalRates");
            Type superClassType = null;
            // The integer identity type matches the key methods below, which read and write
            // categoryID.
            Type idType = typeof(Telerik.OpenAccess.RT.OID.IntIdentity);
            PersistentClassesRegistry.RegisterType(typeof(Category), idType, fieldInfos, superClassType, new PersistentClassesRegistry.CreateInstance(OpenAccessEnhancedCreateInstance));
			// Registers Category together with the PritaDexVB entity types in a single call.
			PersistentClassesRegistry.RegisterAssembly(new Type[]{typeof(PritaDex.Category),typeof(PritaDexVB.RentalOrder),typeof(PritaDexVB.Customer),typeof(PritaDexVB.Employee),typeof(PritaDexVB.Car),typeof(PritaDexVB.RentalRate)});
        }
        /// <summary>
        /// With the values set here this returns 5 + 0 = 5.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        static public int OpenAccessEnhancedGetManagedFieldCount()
        {
            return OpenAccessEnhancedSlotCount + OpenAccessEnhancedInheritedFieldCount;
        }
        /// <summary>
        /// Always throws; this type copies the key only from an object id, never into one.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedCopyKeyFieldsToObjectId(IObjectId oid)
        {
            throw new MemberAccessException("Called CopyKeyFieldsToOjectId with Single Field Id.");
        }
        /// <summary>
        /// Throws InvalidCastException if oid is not an IntIdentity; it writes categoryID directly,
        /// bypassing the setter, so the manager receives no change notice.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void OpenAccessEnhancedCopyKeyFieldsFromObjectId(IObjectId oid)
        {
            Telerik.OpenAccess.RT.OID.IntIdentity identity = (Telerik.OpenAccess.RT.OID.IntIdentity)oid;
            categoryID = identity.getKey();
        }
        /// <summary>
        /// Builds the id from the current categoryID, which is 0 on a Category whose key was never
        /// set.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual IObjectId OpenAccessEnhancedNewObjectIdInstance()
        {
            return new Telerik.OpenAccess.RT.OID.IntIdentity(typeof(Category), this.categoryID);
        }
        /// <summary>
        /// Builds the id from a key string instead of the field; parsing is left to IntIdentity.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual IObjectId OpenAccessEnhancedNewObjectIdInstance(string keys)
        {
            return new Telerik.OpenAccess.RT.OID.IntIdentity(typeof(Category), keys);
        }
        /// <summary>
        /// The manager must be attached before ReplaceFlags, which reads the flags from it and does
        /// nothing when none is set; the key is copied last, straight into the field.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual PersistenceCapable OpenAccessEnhancedNewInstance(StateManager sm, IObjectId oid)
        {
            Category result = new Category();
            result.OpenAccessEnhancedReplaceStateManager(sm);
            result.OpenAccessEnhancedReplaceFlags();
            result.OpenAccessEnhancedCopyKeyFieldsFromObjectId(oid);
            return result;
        }
        /// <summary>
        /// Same as the overload above but leaves categoryID at 0, for instances whose key is not
        /// yet known.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual PersistenceCapable OpenAccessEnhancedNewInstance(StateManager sm)
        {
            Category result = new Category();
            result.OpenAccessEnhancedReplaceStateManager(sm);
            result.OpenAccessEnhancedReplaceFlags();
            return result;
        }
    }
}
