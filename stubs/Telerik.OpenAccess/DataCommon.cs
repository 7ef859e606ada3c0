// Stand-in for the ORM's ADO.NET layer: thin wrappers of MySqlConnector's classes, so every
// command runs on MariaDB.
namespace Telerik.OpenAccess.Data.Common
{
    using System;
    using System.Data;
    using MySqlConnector;

    public class OAConnection : IDisposable
    {
        private readonly MySqlConnection connection;

        internal OAConnection(string connectionString)
        {
            connection = new MySqlConnection(connectionString);
            connection.Open();
        }

        public OACommand CreateCommand()
        {
            return new OACommand(connection.CreateCommand());
        }

        public void Dispose()
        {
            connection.Dispose();
        }
    }

    public class OACommand : IDisposable
    {
        private readonly MySqlCommand command;

        internal OACommand(MySqlCommand command)
        {
            this.command = command;
            Parameters = new OAParameterCollection(command.Parameters);
        }

        public CommandType CommandType { get => command.CommandType; set => command.CommandType = value; }
        public string CommandText { get => command.CommandText; set => command.CommandText = value; }
        public OAParameterCollection Parameters { get; }

        public OADataReader ExecuteReader()
        {
            return new OADataReader(command.ExecuteReader());
        }

        public void Dispose()
        {
            command.Dispose();
        }
    }

    public class OAParameterCollection
    {
        private readonly MySqlParameterCollection parameters;

        internal OAParameterCollection(MySqlParameterCollection parameters)
        {
            this.parameters = parameters;
        }

        public void Add(OAParameter parameter)
        {
            parameters.Add(parameter.Parameter);
        }
    }

    public class OAParameter
    {
        internal MySqlParameter Parameter { get; } = new MySqlParameter();

        public string ParameterName { get => Parameter.ParameterName; set => Parameter.ParameterName = value; }
        /// <summary>Nothing goes in as NULL.</summary>
        public object Value { get => Parameter.Value; set => Parameter.Value = value ?? DBNull.Value; }
        public ParameterDirection Direction { get => Parameter.Direction; set => Parameter.Direction = value; }
    }

    /// <summary>
    /// The ORM's OADataReader is a full data reader, but this stub has no Read or column members of
    /// its own; callers reach the rows only through the internal MySqlConnector Reader.
    /// </summary>
    public class OADataReader : IDisposable
    {
        internal OADataReader(MySqlDataReader reader)
        {
            Reader = reader;
        }

        internal MySqlDataReader Reader { get; }

        public void Dispose()
        {
            Reader.Dispose();
        }
    }
}
