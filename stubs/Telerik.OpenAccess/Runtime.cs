// Stand-in for the ORM's runtime interfaces and class registry: the members that the
// persistence-capable classes call and implement, and those that InMemoryPersistenceManager uses.
namespace Telerik.OpenAccess.SPI
{
    using System;

    public interface IObjectId
    {
        Type TargetType { get; }
    }

    public interface IPersistenceManager
    {
    }
}

namespace Telerik.OpenAccess.SPI.dataobjects
{
    using Telerik.OpenAccess.SPI;

    public interface PersistenceCapable
    {
        void OpenAccessEnhancedReplaceStateManager(StateManager newSM);
        void OpenAccessEnhancedReplaceFlags();
        void OpenAccessEnhancedReplaceField(int index);
        void OpenAccessEnhancedProvideFields(int[] fieldNumbers);
        IObjectId OpenAccessEnhancedNewObjectIdInstance();
        PersistenceCapable OpenAccessEnhancedNewInstance(StateManager sm, IObjectId oid);
    }

    /// <summary>
    /// What a persistence-capable object calls on the runtime; slots are the indexes of the
    /// registry's field infos.
    /// </summary>
    public interface StateManager
    {
        bool isPersistent(PersistenceCapable pc);
        bool isTransactional(PersistenceCapable pc);
        bool isNew(PersistenceCapable pc);
        bool isDirty(PersistenceCapable pc, string fieldName);
        bool isDeleted(PersistenceCapable pc);
        void makeDirty(PersistenceCapable pc, string fieldName);
        IPersistenceManager GetPersistenceManager(PersistenceCapable pc);
        IObjectId getObjectId(PersistenceCapable pc);
        bool isLoaded(PersistenceCapable pc, int slot);
        object getObjectField(PersistenceCapable pc, int slot, object currentValue);
        string getStringField(PersistenceCapable pc, int slot, string currentValue);
        void setObjectField(PersistenceCapable pc, int slot, object currentValue, object newValue);
        void setIntField(PersistenceCapable pc, int slot, int currentValue, int newValue);
        void setStringField(PersistenceCapable pc, int slot, string currentValue, string newValue);
        StateManager replacingStateManager(PersistenceCapable pc, StateManager sm);
        short replacingFlags(PersistenceCapable pc);
        object replacingObjectField(PersistenceCapable pc, int slot);
        int replacingIntField(PersistenceCapable pc, int slot);
        string replacingStringField(PersistenceCapable pc, int slot);
        void providedObjectField(PersistenceCapable pc, int slot, object value);
        void providedIntField(PersistenceCapable pc, int slot, int value);
        void providedStringField(PersistenceCapable pc, int slot, string value);
        void preSerialize(PersistenceCapable pc);
    }
}

namespace Telerik.OpenAccess.RT
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;
    using Telerik.OpenAccess.SPI.dataobjects;

    public static class PersistentClassesRegistry
    {
        private static readonly Dictionary<Type, Registration> types = new Dictionary<Type, Registration>();
        private static readonly HashSet<Type> knownTypes = new HashSet<Type>();

        public delegate PersistenceCapable CreateInstance();

        public class RegistryFieldInfo
        {
            public RegistryFieldInfo(FieldInfo field, bool isPrimaryKey, bool isDefaultFetchGroup, bool isVersion, string propertyName)
            {
                IsPrimaryKey = isPrimaryKey;
                PropertyName = propertyName;
            }

            public bool IsPrimaryKey { get; }
            public string PropertyName { get; }
        }

        public record Registration(Type IdType, RegistryFieldInfo[] FieldInfos, CreateInstance CreateInstance);

        public static IReadOnlyDictionary<Type, Registration> Types => types;
        public static IReadOnlyCollection<Type> KnownTypes => knownTypes;

        public static void RegisterType(Type type, Type idType, RegistryFieldInfo[] fieldInfos, Type superClassType, CreateInstance createInstance)
        {
            lock (types)
                types[type] = new Registration(idType, fieldInfos, createInstance);
        }

        public static void RegisterAssembly(Type[] types)
        {
            lock (knownTypes)
                knownTypes.UnionWith(types);
        }
    }
}

namespace Telerik.OpenAccess.RT.OID
{
    using System;
    using System.Globalization;
    using Telerik.OpenAccess.SPI;

    /// <summary>
    /// The identity of an object of <paramref name="TargetType"/> whose key is one int.
    /// </summary>
    public sealed record IntIdentity(Type TargetType, int Key) : IObjectId
    {
        public IntIdentity(Type targetType, string keys) : this(targetType, int.Parse(keys, CultureInfo.InvariantCulture))
        {
        }

        public int getKey()
        {
            return Key;
        }
    }
}
