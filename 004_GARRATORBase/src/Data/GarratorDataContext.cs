/*
 * Opens a LINQ to SQL context on a local database and first creates that database's tables if the
 * file is new. The constructor sends the connection string through CreateIfNew before the base
 * DataContext gets it, so the schema is in place before the context uses the file. Entities are
 * mapped from the attributes on their types. Five table properties give access to accounts, log
 * items, log item types, open tickets and ticket history.
 */
using System;
using System.IO;
using System.Data.Linq.Mapping;
using System.Data.Linq;
using System.Windows.Forms;
using Licensing;

namespace GARRATOR.Base.Data
{
    #region SQL SERVER CE INTEGRATION 

    [Database(Name = "myfxlocal")]
    [System.ComponentModel.LicenseProvider(typeof(rentera.LicenseServer.LicenseServerMethods))]
    public class GarratorDataContext : DataContext
    {
        /// <summary>
        /// Static, so every instance reads the mapping from the entity attributes through this one
        /// source.
        /// </summary>
        private static MappingSource mappingSource = new AttributeMappingSource();
        /// <summary>
        /// Without this lock, two contexts built at once could both see the file missing and both
        /// run the schema.
        /// </summary>
        private static readonly object schemaLock = new object();

        public GarratorDataContext(string connection)
            : base(CreateIfNew(connection), mappingSource)
        {
        }

        /// <summary>
        /// A local database file (a path ending in .sdf) that doesn't exist yet is created with the
        /// tables of Schema.sql, one statement at a time; the connection string is returned as it
        /// came.
        /// </summary>
        public static string CreateIfNew(string connection)
        {
            lock (schemaLock)
            {
                // The whole connection string is used as a file path here.
                if (connection.EndsWith(".sdf", StringComparison.OrdinalIgnoreCase) && !File.Exists(connection))
                {
                    string schema;
                    using (StreamReader reader = new StreamReader(typeof(GarratorDataContext).Assembly.GetManifestResourceStream("GARRATOR.Base.Data.Schema.sql")))
                        schema = reader.ReadToEnd();
                    // Splitting on ';' means no statement may hold a semicolon inside a literal.
                    // Empty pieces, such as the one after a trailing ';', are skipped.
                    using (DataContext dataContext = new DataContext(connection))
                        foreach (string statement in schema.Split(';'))
                            if (statement.Trim().Length > 0)
                                dataContext.ExecuteCommand(statement);
                }
            }
            return connection;
        }

		public Table<AccountEntity> AccountEntities
		{
			get
			{
				return this.GetTable<AccountEntity>();
			}
		}

		public Table<LogItemEntity> LogItemEntities
		{
			get
			{
				return this.GetTable<LogItemEntity>();
			}
		}

		public Table<LogItemTypeEntity> LogItemTypeEntities
		{
			get
			{
				return this.GetTable<LogItemTypeEntity>();
			}
		}

		public Table<OpenTicketEntity> OpenTicketEntities
		{
			get
			{
				return this.GetTable<OpenTicketEntity>();
			}
		}

		public Table<TicketHistoryEntity> TicketHistoryEntities
		{
			get
			{
				return this.GetTable<TicketHistoryEntity>();
			}
		}

    }

    #endregion

}
