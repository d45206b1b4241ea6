/*
 * Waits for ports 1433 and 8085 to accept TCP connections before calling through the proxy. It
 * compares the rows, in file order, with the Products.csv lines whose third field is 2. Dispose,
 * which xUnit calls after the test, kills and waits for every process started.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using RemExtServer;
using Xunit;

namespace RemExtServer.Tests
{
    // Starts the SQL Server stand-in and the server from their build folders, as the README does,
    // and calls the server through a remoting proxy.
    public class RemotingTests : IDisposable
    {
        readonly List<Process> started = new List<Process>();

        static string BuildFolder(string project)
        {
            // Swaps the "005_RemExtServer/tests" part of this test's output path for another
            // project's, so the build folders must mirror the source tree; a path without that
            // part comes back unchanged.
            return AppDomain.CurrentDomain.BaseDirectory.Replace(Path.Combine("005_RemExtServer", "tests"), project);
        }

        void Start(string folder, string program, int port)
        {
            started.Add(Process.Start(new ProcessStartInfo("mono", program) { WorkingDirectory = folder, UseShellExecute = false }));
            // Retries every 100 ms; once 30 seconds pass the when filter no longer catches, so the
            // SocketException fails the test.
            for (DateTime until = DateTime.Now.AddSeconds(30); ; Thread.Sleep(100))
            {
                try { using (new TcpClient("127.0.0.1", port)) return; }
                catch (SocketException) when (DateTime.Now < until) { }
            }
        }

        public void Dispose()
        {
            foreach (Process process in started)
            {
                process.Kill();
                process.WaitForExit();
            }
        }

        [Fact]
        public void GetDataSet_ReturnsTheProductsOfSupplier2()
        {
            string data = BuildFolder(Path.Combine("stubs", "SqlServer"));
            Start(data, "SqlServer.exe", 1433);
            Start(BuildFolder(Path.Combine("005_RemExtServer", "src")), "RemExtServer.exe", 8085);

            var extension = (RSExtension)Activator.GetObject(typeof(RSExtension), "tcp://localhost:8085/RSExtension");
            DataSet products = extension.GetDataSet();

            var expected = File.ReadAllLines(Path.Combine(data, "Products.csv")).Skip(1)
                .Select(line => line.Split(',')).Where(fields => fields[2] == "2").Select(fields => int.Parse(fields[0]));
            Assert.Equal("ProductsBySupplier", products.DataSetName);
            DataRow[] rows = products.Tables["Products"].Rows.Cast<DataRow>().ToArray();
            Assert.Equal(expected, rows.Select(row => (int)row["ProductID"]));
            // The cell is boxed, so the comparison goes by Equals and needs an int there; a long 2
            // would not match.
            Assert.All(rows, row => Assert.Equal(2, row["SupplierID"]));
        }
    }
}
