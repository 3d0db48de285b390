/*
 * Wraps a LINQ to SQL data context around one stored procedure that hands out counter numbers.
 * Each constructor picks a different connection source, but all of them share one attribute-based
 * mapping. The ref parameters of the procedure method carry output values back to the caller.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
        using System.Data.Linq;
        using System.Data.Linq.Mapping;
        using System.Data;
        using System.Reflection;
        using System.Linq.Expressions;
        using System;
        using System.Configuration;

	[global::System.Data.Linq.Mapping.DatabaseAttribute(Name="ngdev56_kbm")]
	public class XdsClientServicesDataContext : System.Data.Linq.DataContext
	{
		/// <summary>
		/// Static, so the attribute mapping is built once and reused by every context instance.
		/// </summary>
		private static System.Data.Linq.Mapping.MappingSource mappingSource = new AttributeMappingSource();

		/// <summary>
		/// Takes its connection string from the application configuration entry with this name.
		/// </summary>
		public XdsClientServicesDataContext() : 
				base(ConfigurationManager.ConnectionStrings["ngdev56_kbmConnectionString"].ConnectionString, mappingSource)
		{
		}

		public XdsClientServicesDataContext(string connection) : 
				base(connection, mappingSource)
		{
		}

		public XdsClientServicesDataContext(System.Data.IDbConnection connection) : 
				base(connection, mappingSource)
		{
		}

		public XdsClientServicesDataContext(string connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
		}

		public XdsClientServicesDataContext(System.Data.IDbConnection connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
		}

        [global::System.Data.Linq.Mapping.FunctionAttribute(Name="dbo.ng_get_system_counter_nbr")]
        public int ng_get_system_counter_nbr([global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] ref System.Nullable<int> po_result_code, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="VarChar(255)")] ref string po_result_message, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="VarChar(40)")] string pi_counter_type, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="BigInt")] ref System.Nullable<long> po_counter_nbr)
        {
            // Calls the procedure named in this method's FunctionAttribute and passes the
            // arguments in declaration order.
            IExecuteResult result = ExecuteMethodCall(this, ((MethodInfo)(System.Reflection.MethodBase.GetCurrentMethod())), po_result_code, po_result_message, pi_counter_type, po_counter_nbr);
            // Output values are read back by parameter position: 0 is the result code, 1 the
            // message and 3 the counter. Index 2 is input-only and is not copied back.
            po_result_code = ((System.Nullable<int>)(result.GetParameterValue(0)));
            po_result_message = ((string)(result.GetParameterValue(1)));
            po_counter_nbr = ((System.Nullable<long>)(result.GetParameterValue(3)));
            // Returns the procedure's integer return value.
            return ((int)(result.ReturnValue));
        }
    }
}
#pragma warning restore 1591
