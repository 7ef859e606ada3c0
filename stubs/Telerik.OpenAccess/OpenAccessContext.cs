// Stand-in for the ORM's data context. Every connection opens on MariaDB through MySqlConnector,
// whatever backend and provider the BackendConfiguration names.
namespace Telerik.OpenAccess
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Configuration;
    using System.Data;
    using System.Linq;
    using System.Reflection;
    using Telerik.OpenAccess.Data.Common;
    using Telerik.OpenAccess.Metadata;

    public class BackendConfiguration
    {
        public string Backend { get; set; }
        public string ProviderName { get; set; }
    }

    public enum OpenAccessType
    {
        Int32
    }

    public class SqlParameter
    {
        public SqlParameter(string name, OpenAccessType type)
        {
            Name = name;
        }

        public string Name { get; }
    }

    public class OpenAccessContext : IDisposable
    {
        private readonly string connectionString;
        private readonly MetadataSource metadata;
        private OAConnection connection;

        /// <summary>
        /// <paramref name="connection"/> names a connection string of the running program's config
        /// file; where it names none, it is the connection string itself.
        /// </summary>
        public OpenAccessContext(string connection, BackendConfiguration backendConfiguration, MetadataSource metadataSource)
        {
            connectionString = ConfigurationManager.ConnectionStrings[connection]?.ConnectionString ?? connection;
            metadata = metadataSource;
        }

        public OAConnection Connection => connection ??= new OAConnection(connectionString);

        /// <summary>
        /// T's rows, each reference property holding the row its key points at and each list
        /// property the rows that point at it, one level deep.
        /// </summary>
        public IQueryable<T> GetAll<T>()
        {
            var loaded = new Dictionary<Type, List<object>>();
            List<object> Rows(Type type) => loaded.TryGetValue(type, out List<object> rows) ? rows : loaded[type] = Select(type);
            foreach (object item in Rows(typeof(T)))
            {
                foreach (PropertyInfo property in typeof(T).GetProperties())
                {
                    Type type = property.PropertyType;
                    if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(IList<>) && metadata.Classes.ContainsKey(type.GetGenericArguments()[0].Name))
                    {
                        string key = metadata.Classes[typeof(T).Name].Key;
                        var list = (IList)property.GetValue(item);
                        foreach (object row in Rows(type.GetGenericArguments()[0]).Where(row => Equals(Value(row, key), Value(item, key))))
                            list.Add(row);
                    }
                    else if (property.CanWrite && metadata.Classes.TryGetValue(type.Name, out var target))
                    {
                        property.SetValue(item, Rows(type).FirstOrDefault(row => Equals(Value(row, target.Key), Value(item, target.Key))));
                    }
                }
            }
            return Rows(typeof(T)).Cast<T>().AsQueryable();
        }

        /// <summary>
        /// Calls the procedure named between the quotes of <paramref name="spSqlStatement"/>; each
        /// "?" takes the next value under the next parameter's name. With T Object each row is an
        /// Object() of its column values, NULL as Nothing.
        /// </summary>
        public T[] ExecuteStoredProcedure<T>(string spSqlStatement, IList<SqlParameter> parameters, object[] parameterValues)
        {
            string[] parts = spSqlStatement.Split('\'');
            using (OACommand command = Connection.CreateCommand())
            {
                command.CommandType = CommandType.StoredProcedure;
                command.CommandText = parts[1];
                for (int i = 0; i < parts[2].Count(c => c == '?'); i++)
                    command.Parameters.Add(new OAParameter { ParameterName = parameters[i].Name, Value = parameterValues[i] });
                using (OADataReader reader = command.ExecuteReader())
                {
                    if (typeof(T) != typeof(object))
                        return Translate<T>(reader).ToArray();
                    var result = new List<T>();
                    while (reader.Reader.Read())
                    {
                        var values = new object[reader.Reader.FieldCount];
                        reader.Reader.GetValues(values);
                        result.Add((T)(object)values.Select(value => value is DBNull ? null : value).ToArray());
                    }
                    return result.ToArray();
                }
            }
        }

        /// <summary>
        /// One T per row, each property set from the column of its name; the reader stays open for
        /// its caller to close.
        /// </summary>
        public IEnumerable<T> Translate<T>(OADataReader reader)
        {
            return Read(typeof(T), reader).Cast<T>();
        }

        public void Dispose()
        {
            connection?.Dispose();
        }

        private List<object> Select(Type type)
        {
            using (OACommand command = Connection.CreateCommand())
            {
                command.CommandText = "SELECT * FROM " + metadata.Classes[type.Name].Table;
                using (OADataReader reader = command.ExecuteReader())
                    return Read(type, reader).ToList();
            }
        }

        private static IEnumerable<object> Read(Type type, OADataReader reader)
        {
            while (reader.Reader.Read())
            {
                object item = Activator.CreateInstance(type);
                for (int i = 0; i < reader.Reader.FieldCount; i++)
                {
                    PropertyInfo property = type.GetProperty(reader.Reader.GetName(i), BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                    if (property != null && property.CanWrite && !reader.Reader.IsDBNull(i))
                        property.SetValue(item, Convert.ChangeType(reader.Reader.GetValue(i), Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType));
                }
                yield return item;
            }
        }

        private static object Value(object item, string name)
        {
            return item.GetType().GetProperty(name)?.GetValue(item);
        }
    }
}
