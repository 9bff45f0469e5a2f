using System.Data.Linq.Mapping;
using System.Data.Linq;
using System.Windows.Forms;
using Licensing;

namespace GARRATOR.Base.Data
{
    #region SQL SERVER CE INTEGRATION 

    /// <summary>
    /// The mapping source is static and built once from the entity attributes, then shared by every
    /// context instance.
    /// </summary>
    [Database(Name = "myfxlocal")]
    [System.ComponentModel.LicenseProvider(typeof(rentera.LicenseServer.LicenseServerMethods))]
    public class GarratorDataContext : DataContext
    {
        private static MappingSource mappingSource = new AttributeMappingSource();

        /// <summary>
        /// The connection string is passed through unchanged, so the caller chooses which local
        /// database file opens.
        /// </summary>
        public GarratorDataContext(string connection)
            : base(connection, mappingSource)
        {
        }

		/// <summary>
		/// Each table property calls GetTable on every access, which returns the context's table
		/// for that entity type.
		/// </summary>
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
