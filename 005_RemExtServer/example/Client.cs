using System;
using System.Data;
using RemExtServer;

// Gets the remote RSExtension (URL on the command line, else the server's default) and prints the
// rows of table "Products" of the DataSet that GetDataSet returns.
class Client
{
    static void Main(string[] args)
    {
        string url = args.Length > 0 ? args[0] : "tcp://localhost:8085/RSExtension";
        var extension = (RSExtension)Activator.GetObject(typeof(RSExtension), url);
        DataTable products = extension.GetDataSet().Tables["Products"];
        foreach (DataRow row in products.Rows)
            Console.WriteLine(string.Join(" | ", row.ItemArray));
    }
}
