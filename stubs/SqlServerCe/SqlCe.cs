// Stand-in for SQL Server Compact 3.5 (System.Data.SqlServerCe), which can't be had here, over
// SQLite (Mono.Data.Sqlite, shipped with Mono). It holds only what LINQ to SQL uses in its SqlCE
// mode: the provider factory it gets through DbProviderFactories (invariant
// "System.Data.SqlServerCe.3.5"), a connection, command, data reader and transaction. The .sdf file
// is a SQLite database. The command rewrites only the parts of the SqlCE dialect SQLite can't read.
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>
    /// Registered in app.config under system.data/DbProviderFactories; DbProviderFactories reads
    /// the static Instance field.
    /// </summary>
    public sealed class SqlCeProviderFactory : DbProviderFactory
    {
        public static readonly SqlCeProviderFactory Instance = new SqlCeProviderFactory();

        public override DbConnection CreateConnection()
        {
            return new SqlCeConnection();
        }

        public override DbCommand CreateCommand()
        {
            return new SqlCeCommand();
        }
    }

    /// <summary>
    /// Takes a connection string of the form "Data Source=path.sdf" and opens that file as a SQLite
    /// database, which SQLite creates when it doesn't exist yet.
    /// </summary>
    public sealed class SqlCeConnection : DbConnection
    {
        internal readonly SqliteConnection Inner = new SqliteConnection();

        public override string ConnectionString
        {
            get { return this.Inner.ConnectionString; }
            set { this.Inner.ConnectionString = value; }
        }

        public override string Database
        {
            get { return this.Inner.Database; }
        }

        public override string DataSource
        {
            get { return this.Inner.DataSource; }
        }

        public override string ServerVersion
        {
            get { return this.Inner.ServerVersion; }
        }

        public override ConnectionState State
        {
            get { return this.Inner.State; }
        }

        public override void ChangeDatabase(string databaseName)
        {
            this.Inner.ChangeDatabase(databaseName);
        }

        public override void Open()
        {
            this.Inner.Open();
        }

        public override void Close()
        {
            this.Inner.Close();
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            // SQLite knows only serializable and read-uncommitted; LINQ to SQL asks for
            // read-committed, which SQLite's stronger default isolation covers.
            return new SqlCeTransaction(this, this.Inner.BeginTransaction());
        }

        protected override DbCommand CreateDbCommand()
        {
            return new SqlCeCommand { Connection = this };
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.Inner.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Reports the SqlCeConnection it was begun on, so LINQ to SQL sees a SqlCe transaction.
    /// </summary>
    public sealed class SqlCeTransaction : DbTransaction
    {
        private readonly SqlCeConnection connection;

        internal readonly SqliteTransaction Inner;

        internal SqlCeTransaction(SqlCeConnection connection, SqliteTransaction inner)
        {
            this.connection = connection;
            this.Inner = inner;
        }

        protected override DbConnection DbConnection
        {
            get { return this.connection; }
        }

        public override IsolationLevel IsolationLevel
        {
            get { return this.Inner.IsolationLevel; }
        }

        public override void Commit()
        {
            this.Inner.Commit();
        }

        public override void Rollback()
        {
            this.Inner.Rollback();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.Inner.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Runs its text on SQLite after rewriting the SqlCE forms SQLite can't read (see Rewrite).
    /// Parameters are SQLite's own, which LINQ to SQL fills through DbParameter.
    /// </summary>
    public sealed class SqlCeCommand : DbCommand
    {
        private readonly SqliteCommand inner = new SqliteCommand();

        private SqlCeConnection connection;

        private SqlCeTransaction transaction;

        public override string CommandText { get; set; }

        public override int CommandTimeout
        {
            get { return this.inner.CommandTimeout; }
            set { this.inner.CommandTimeout = value; }
        }

        public override CommandType CommandType
        {
            get { return this.inner.CommandType; }
            set { this.inner.CommandType = value; }
        }

        public override bool DesignTimeVisible { get; set; }

        public override UpdateRowSource UpdatedRowSource
        {
            get { return this.inner.UpdatedRowSource; }
            set { this.inner.UpdatedRowSource = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return this.connection; }
            set { this.connection = (SqlCeConnection)value; }
        }

        protected override DbParameterCollection DbParameterCollection
        {
            get { return this.inner.Parameters; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return this.transaction; }
            set { this.transaction = (SqlCeTransaction)value; }
        }

        public override void Cancel()
        {
            this.inner.Cancel();
        }

        public override void Prepare()
        {
        }

        protected override DbParameter CreateDbParameter()
        {
            return this.inner.CreateParameter();
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return new SqlCeDataReader(this.Bind().ExecuteReader(behavior));
        }

        public override int ExecuteNonQuery()
        {
            return this.Bind().ExecuteNonQuery();
        }

        public override object ExecuteScalar()
        {
            return this.Bind().ExecuteScalar();
        }

        private SqliteCommand Bind()
        {
            this.inner.Connection = this.connection == null ? null : this.connection.Inner;
            this.inner.Transaction = this.transaction == null ? null : this.transaction.Inner;
            this.inner.CommandText = Rewrite(this.CommandText);
            return this.inner;
        }

        /// <summary>
        /// The SqlCE forms SQLite can't read, and what SQLite reads in their place.
        /// </summary>
        internal static string Rewrite(string sql)
        {
            // An identity key: SQLite numbers a key column itself only when its type is INTEGER.
            sql = Regex.Replace(sql, @"\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "INTEGER", RegexOptions.IgnoreCase);
            // The key an insert just got, which LINQ to SQL reads back after each insert.
            sql = Regex.Replace(sql, @"CONVERT\s*\(\s*Int\s*,\s*@@IDENTITY\s*\)", "last_insert_rowid()", RegexOptions.IgnoreCase);
            // TOP (n) after SELECT: SQLite takes LIMIT n at the end of that SELECT, which ends at
            // the bracket that closes around it or at the end of the text.
            Match top;
            while ((top = Regex.Match(sql, @"\bSELECT\s+TOP\s*\(\s*(\d+|@\w+)\s*\)", RegexOptions.IgnoreCase)).Success)
            {
                int end = top.Index + top.Length;
                for (int depth = 0; end < sql.Length && (depth > 0 || sql[end] != ')'); end++)
                {
                    depth += sql[end] == '(' ? 1 : sql[end] == ')' ? -1 : 0;
                }
                string rest = sql.Substring(top.Index + top.Length, end - top.Index - top.Length).TrimEnd();
                sql = sql.Substring(0, top.Index) + "SELECT" + rest + " LIMIT " + top.Groups[1].Value + sql.Substring(end);
            }
            return sql;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.inner.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// LINQ to SQL looks this type up in the connection's assembly and compiles its row readers
    /// against it, so every query result comes back as one. Each member reads SQLite's reader.
    /// </summary>
    public sealed class SqlCeDataReader : DbDataReader
    {
        private readonly SqliteDataReader inner;

        internal SqlCeDataReader(SqliteDataReader inner)
        {
            this.inner = inner;
        }

        public override object this[int ordinal] { get { return this.inner[ordinal]; } }

        public override object this[string name] { get { return this.inner[name]; } }

        public override int Depth { get { return this.inner.Depth; } }

        public override int FieldCount { get { return this.inner.FieldCount; } }

        public override bool HasRows { get { return this.inner.HasRows; } }

        public override bool IsClosed { get { return this.inner.IsClosed; } }

        public override int RecordsAffected { get { return this.inner.RecordsAffected; } }

        public override bool GetBoolean(int ordinal) { return this.inner.GetBoolean(ordinal); }

        public override byte GetByte(int ordinal) { return this.inner.GetByte(ordinal); }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            return this.inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        }

        public override char GetChar(int ordinal) { return this.inner.GetChar(ordinal); }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            return this.inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        }

        public override string GetDataTypeName(int ordinal) { return this.inner.GetDataTypeName(ordinal); }

        public override DateTime GetDateTime(int ordinal) { return this.inner.GetDateTime(ordinal); }

        public override decimal GetDecimal(int ordinal) { return this.inner.GetDecimal(ordinal); }

        public override double GetDouble(int ordinal) { return this.inner.GetDouble(ordinal); }

        public override IEnumerator GetEnumerator() { return this.inner.GetEnumerator(); }

        public override Type GetFieldType(int ordinal) { return this.inner.GetFieldType(ordinal); }

        public override float GetFloat(int ordinal) { return this.inner.GetFloat(ordinal); }

        public override Guid GetGuid(int ordinal) { return this.inner.GetGuid(ordinal); }

        public override short GetInt16(int ordinal) { return this.inner.GetInt16(ordinal); }

        public override int GetInt32(int ordinal) { return this.inner.GetInt32(ordinal); }

        public override long GetInt64(int ordinal) { return this.inner.GetInt64(ordinal); }

        public override string GetName(int ordinal) { return this.inner.GetName(ordinal); }

        public override int GetOrdinal(string name) { return this.inner.GetOrdinal(name); }

        public override string GetString(int ordinal) { return this.inner.GetString(ordinal); }

        public override object GetValue(int ordinal) { return this.inner.GetValue(ordinal); }

        public override int GetValues(object[] values) { return this.inner.GetValues(values); }

        public override bool IsDBNull(int ordinal) { return this.inner.IsDBNull(ordinal); }

        public override bool NextResult() { return this.inner.NextResult(); }

        public override bool Read() { return this.inner.Read(); }

        public override void Close() { this.inner.Close(); }
    }
}
