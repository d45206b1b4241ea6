/*
 * Loads the products of one supplier from the configured Northwind database into a named DataSet,
 * in a MarshalByRefObject type so remote callers reach it by reference.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

namespace RemExtServer
{
	/// <summary>
	/// Do your extension work in this component
	/// </summary>
	public class RSExtension : MarshalByRefObject
	{
		public DataSet GetDataSet()
		{
			DataSet ds = new DataSet("ProductsBySupplier");
			SqlConnection conn = new SqlConnection(ConfigurationManager.ConnectionStrings["Northwind"].ConnectionString);
			try
			{
				conn.Open();
				SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM Products WHERE SupplierID = '2'", conn);
				da.Fill(ds, "Products");
			}
			finally
			{
				// Runs even when Open or Fill throws, so the connection is always released.
				conn.Close();
			}
			return ds;
		}
	}
}
