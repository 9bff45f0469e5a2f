/*
 * Maps the OpenTicket table to an object for LINQ to SQL, with an integer primary key and two
 * nullable integer columns. Each property setter compares the new value with the stored one. Only
 * when they differ does it raise PropertyChanging, write the field, then raise PropertyChanged,
 * which lets a DataContext's change tracking record the original value first. The static
 * constructor builds one shared changing-event argument used by every setter. Instance
 * construction validates a license through LicenseManager before any other setup runs.
 */
using System;
using System.Security.Cryptography;
using System.Data.SqlClient;
using System.Data;
using GARRATOR.Base;
using System.ComponentModel;
using System.Data.Linq.Mapping;
using System.Data.Linq;
using System.Linq.Expressions;
namespace GARRATOR.Base.Data
{
	[ global::System.ComponentModel.LicenseProviderAttribute( typeof( EntityLicenseProvider ) ), global::System.Data.Linq.Mapping.TableAttribute( Name = @"OpenTicket" ) ]
	public partial class OpenTicketEntity : System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	{
		
		/// <summary>
		/// Shared by every instance and assigned once in the static constructor.
		/// </summary>
		private static PropertyChangingEventArgs emptyChangingEventArgs;
		
		private int _OpenTicketID;
		
		private Nullable<int> _TicketNumber;
		
		private Nullable<int> _AccountID;
		
		[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
		public OpenTicketEntity()
		{
			
			// LicenseManager.Validate throws LicenseException when the provider named in the class
			// attribute grants no valid license, so construction stops before the later calls run.
			System.ComponentModel.LicenseManager.Validate( typeof( OpenTicketEntity ) );
			
			RuntimeGuard.Initialize(  );
			
			InitializeEntity( this );
		}		
		
		/// <summary>
		/// Storage names the private field, so LINQ to SQL writes loaded values straight into
		/// _OpenTicketID without running this setter or raising events.
		/// </summary>
		[ global::System.Data.Linq.Mapping.ColumnAttribute( Storage = @"_OpenTicketID", DbType = @"Int NOT NULL", IsPrimaryKey = true ) ]
		public int OpenTicketID
		{
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			get
			{
				
				return this._OpenTicketID;
			}
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			set
			{
				
				// Assigning the value already held returns without any event, so nothing is marked
				// as changed.
				if ( this._OpenTicketID != value )
				{
					
					// Raised before the field is written so listeners can still read the old
					// value.
					this.SendPropertyChanging(  );
					
					this._OpenTicketID = value;
					
					this.SendPropertyChanged( StringTable.Get( 10962 ) );
				}
				
			}
		}
		
		[ global::System.Data.Linq.Mapping.ColumnAttribute( Storage = @"_TicketNumber", DbType = @"Int" ) ]
		public Nullable<int> TicketNumber
		{
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			get
			{
				
				return this._TicketNumber;
			}
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			set
			{
				
				// The comparison is lifted over Nullable<int>: null against null counts as equal
				// and raises nothing, while null against 5, or 5 against null, counts as a change.
				if ( this._TicketNumber != value )
				{
					
					this.SendPropertyChanging(  );
					
					this._TicketNumber = value;
					
					this.SendPropertyChanged( StringTable.Get( 10990 ) );
				}
				
			}
		}
		
		[ global::System.Data.Linq.Mapping.ColumnAttribute( Storage = @"_AccountID", DbType = @"Int" ) ]
		public Nullable<int> AccountID
		{
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			get
			{
				
				return this._AccountID;
			}
			
			[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
			set
			{
				
				if ( this._AccountID != value )
				{
					
					this.SendPropertyChanging(  );
					
					this._AccountID = value;
					
					this.SendPropertyChanged( StringTable.Get( 11018 ) );
				}
				
			}
		}
		
		public event PropertyChangingEventHandler PropertyChanging;
		
		public event PropertyChangedEventHandler PropertyChanged;
		
		[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
		protected virtual void SendPropertyChanging()
		{
			
			// With no subscribers the notification is skipped.
			if ( ( this.PropertyChanging != null ) )
			{
				
				// The same arguments, with an empty property name, serve every property, so
				// PropertyChanging listeners cannot tell which property is about to change.
				this.PropertyChanging( this, OpenTicketEntity.emptyChangingEventArgs );
			}
			
		}
		
		[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
		protected virtual void SendPropertyChanged(String propertyName)
		{
			
			if ( ( this.PropertyChanged != null ) )
			{
				
				// Unlike the changing event, each call builds new arguments carrying the specific
				// property name.
				this.PropertyChanged( this, new System.ComponentModel.PropertyChangedEventArgs( propertyName ) );
			}
			
		}
		
		[ global::System.Runtime.CompilerServices.MethodImplAttribute( global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
		static OpenTicketEntity()
		{
			
			RuntimeGuard.Initialize(  );
			
			// Built once, before any instance exists, so SendPropertyChanging never passes null
			// arguments.
			OpenTicketEntity.emptyChangingEventArgs = new System.ComponentModel.PropertyChangingEventArgs( String.Empty );
		}
		
	}
	
}
