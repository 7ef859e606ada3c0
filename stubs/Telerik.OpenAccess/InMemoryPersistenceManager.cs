// Stand-in for the ORM's runtime: one plain in-memory persistence manager that is also the state
// manager of the objects it manages. Its store holds, for each identity, the values of the slots.
namespace Telerik.OpenAccess.RT
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using Telerik.OpenAccess.SPI;
    using Telerik.OpenAccess.SPI.dataobjects;

    public class InMemoryPersistenceManager : IPersistenceManager, StateManager
    {
        private readonly Dictionary<PersistenceCapable, State> states = new Dictionary<PersistenceCapable, State>(ReferenceEqualityComparer.Instance);
        private readonly Dictionary<IObjectId, PersistenceCapable> objects = new Dictionary<IObjectId, PersistenceCapable>();

        public InMemoryPersistenceManager(IDictionary<IObjectId, object[]> store)
        {
            Store = store;
        }

        public IDictionary<IObjectId, object[]> Store { get; }

        /// <summary>
        /// Manages a new object: takes its values, new and dirty in every slot until SaveChanges.
        /// </summary>
        public void MakePersistent(PersistenceCapable pc)
        {
            pc.OpenAccessEnhancedReplaceStateManager(this);
            pc.OpenAccessEnhancedReplaceFlags();
            State state = Attach(pc, pc.OpenAccessEnhancedNewObjectIdInstance(), true);
            int[] slots = Enumerable.Range(0, state.Values.Length).ToArray();
            pc.OpenAccessEnhancedProvideFields(slots);
            Array.Fill(state.Loaded, true);
            state.Dirty.UnionWith(slots);
        }

        /// <summary>
        /// The managed object of this identity; else a hollow one made through the registry, its
        /// key taken from the identity and every other slot loaded from the store on first read.
        /// </summary>
        public PersistenceCapable GetObjectById(IObjectId oid)
        {
            if (objects.TryGetValue(oid, out PersistenceCapable managed))
                return managed;
            RuntimeHelpers.RunClassConstructor(oid.TargetType.TypeHandle);
            PersistenceCapable pc = PersistentClassesRegistry.Types[oid.TargetType].CreateInstance().OpenAccessEnhancedNewInstance(this, oid);
            Attach(pc, oid, false);
            return pc;
        }

        /// <summary>
        /// Writes the dirty slots of every managed object to the store.
        /// </summary>
        public void SaveChanges()
        {
            foreach (State state in states.Values.Where(state => state.Dirty.Count > 0))
            {
                if (!Store.TryGetValue(state.Id, out object[] row))
                    Store[state.Id] = row = new object[state.Values.Length];
                foreach (int slot in state.Dirty)
                    row[slot] = state.Values[slot];
                state.Dirty.Clear();
                state.New = false;
            }
        }

        /// <summary>
        /// Loads what the object still lacks into its own fields, then lets it go.
        /// </summary>
        public void Detach(PersistenceCapable pc)
        {
            preSerialize(pc);
            pc.OpenAccessEnhancedReplaceStateManager(null);
            objects.Remove(states[pc].Id);
            states.Remove(pc);
        }

        public bool isPersistent(PersistenceCapable pc) => states.ContainsKey(pc);
        public bool isTransactional(PersistenceCapable pc) => states.ContainsKey(pc);
        public bool isNew(PersistenceCapable pc) => states[pc].New;
        public bool isDirty(PersistenceCapable pc, string fieldName) => states[pc].Dirty.Contains(Slot(pc, fieldName));
        /// <summary>Nothing here deletes.</summary>
        public bool isDeleted(PersistenceCapable pc) => false;
        public void makeDirty(PersistenceCapable pc, string fieldName) => states[pc].Dirty.Add(Slot(pc, fieldName));
        public IPersistenceManager GetPersistenceManager(PersistenceCapable pc) => this;
        public IObjectId getObjectId(PersistenceCapable pc) => states[pc].Id;
        public bool isLoaded(PersistenceCapable pc, int slot) => states[pc].Loaded[slot];
        public object getObjectField(PersistenceCapable pc, int slot, object currentValue) => Load(pc, slot);
        public string getStringField(PersistenceCapable pc, int slot, string currentValue) => (string)Load(pc, slot);
        public void setObjectField(PersistenceCapable pc, int slot, object currentValue, object newValue) => Set(pc, slot, newValue);
        public void setIntField(PersistenceCapable pc, int slot, int currentValue, int newValue) => Set(pc, slot, newValue);
        public void setStringField(PersistenceCapable pc, int slot, string currentValue, string newValue) => Set(pc, slot, newValue);
        public StateManager replacingStateManager(PersistenceCapable pc, StateManager sm) => sm;
        /// <summary>Positive: reads of unloaded slots come to the state manager.</summary>
        public short replacingFlags(PersistenceCapable pc) => 1;
        public object replacingObjectField(PersistenceCapable pc, int slot) => states[pc].Values[slot];
        public int replacingIntField(PersistenceCapable pc, int slot) => (int)states[pc].Values[slot];
        public string replacingStringField(PersistenceCapable pc, int slot) => (string)states[pc].Values[slot];
        public void providedObjectField(PersistenceCapable pc, int slot, object value) => states[pc].Values[slot] = value;
        public void providedIntField(PersistenceCapable pc, int slot, int value) => states[pc].Values[slot] = value;
        public void providedStringField(PersistenceCapable pc, int slot, string value) => states[pc].Values[slot] = value;

        public void preSerialize(PersistenceCapable pc)
        {
            for (int slot = 0; slot < states[pc].Values.Length; slot++)
            {
                if (!states[pc].Loaded[slot])
                    Load(pc, slot);
            }
        }

        private State Attach(PersistenceCapable pc, IObjectId oid, bool isNew)
        {
            PersistentClassesRegistry.RegistryFieldInfo[] fields = PersistentClassesRegistry.Types[pc.GetType()].FieldInfos;
            var state = new State { Id = oid, New = isNew, Fields = fields, Values = new object[fields.Length], Loaded = fields.Select(field => field.IsPrimaryKey).ToArray() };
            states[pc] = state;
            objects[oid] = pc;
            return state;
        }

        private object Load(PersistenceCapable pc, int slot)
        {
            State state = states[pc];
            state.Values[slot] = Store[state.Id][slot];
            state.Loaded[slot] = true;
            pc.OpenAccessEnhancedReplaceField(slot);
            return state.Values[slot];
        }

        private void Set(PersistenceCapable pc, int slot, object value)
        {
            State state = states[pc];
            state.Values[slot] = value;
            state.Loaded[slot] = true;
            state.Dirty.Add(slot);
            pc.OpenAccessEnhancedReplaceField(slot);
        }

        private int Slot(PersistenceCapable pc, string fieldName)
        {
            return Array.FindIndex(states[pc].Fields, field => field.PropertyName == fieldName);
        }

        private sealed class State
        {
            public IObjectId Id;
            public bool New;
            public PersistentClassesRegistry.RegistryFieldInfo[] Fields;
            public object[] Values;
            public bool[] Loaded;
            public HashSet<int> Dirty = new HashSet<int>();
        }
    }
}
