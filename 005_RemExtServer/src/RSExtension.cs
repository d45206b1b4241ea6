using System;
using System.Data;
using System.Data.SqlClient;

namespace RemExtServer
{
	/// <summary>
	/// Do your extension work in this component
	/// </summary>
	public class RSExtension : MarshalByRefObject
	{
		/// <summary>
		/// Runs in the server process; the DataSet is serializable, so callers receive a copy
		/// rather than a remote reference.
		/// </summary>
		public DataSet GetDataSet()
		{
			DataSet ds = new DataSet("ProductsBySupplier");
			SqlConnection conn = new SqlConnection("Data Source=localhost;Database=Northwind;uid=sa;pwd=;");
			conn.Open();
			SqlDataAdapter da = new SqlDataAdapter("SELECT * FROM Products WHERE SupplierID = '2'", conn);
			// Clients find the rows under the table name Products.
			da.Fill(ds, "Products");
			conn.Close();
			return ds;
		}
	}
}
