/*
 * Drives frmCreateEventSource through its controls by name. Open types a source and a message into
 * the text boxes, and Click presses a button and returns the status bar text that follows. The
 * tests check that text and, after registering or writing, the event log itself.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using CreateEventSource;
using Xunit;

namespace CreateEventSource.Tests
{
    // Runs with MONO_EVENTLOG_TYPE=local:FOLDER (see README), so Mono keeps the log in files.
    public class FormTests
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so every test registers its own source and
        /// none sees another's as already existing.
        /// </summary>
        readonly string source = "BackendTest" + Guid.NewGuid().ToString("N");

        static string Click(Form form, string button)
        {
            ((Button)form.Controls[button]).PerformClick();
            return form.Controls["sbStatusBar"].Text;
        }

        static frmCreateEventSource Open(string source, string message)
        {
            var form = new frmCreateEventSource();
            // PerformClick raises Click only on a button that can be selected, which needs the
            // form to be shown.
            form.Show();
            form.Controls["txtEventSourceName"].Text = source;
            form.Controls["txtEventMessage"].Text = message;
            return form;
        }

        [Fact]
        public void CreateEventSource_RegistersNewSourceThenReportsItExists()
        {
            using (var form = Open(source, ""))
            {
                Assert.Equal("Event source registered.", Click(form, "cmdCreateEventSource"));
                // "." names the local machine; the assert shows that the form registered the
                // source under the Application log.
                Assert.Equal("Application", EventLog.LogNameFromSourceName(source, "."));
                Assert.Equal("The event source already exists.", Click(form, "cmdCreateEventSource"));
            }
        }

        [Fact]
        public void WriteLogEntry_WritesInformationEntry123UnderTheSource()
        {
            using (var form = Open(source, "disk check passed"))
            {
                Click(form, "cmdCreateEventSource");
                Assert.Equal("Log entry written.", Click(form, "cmdWriteLogEntry"));
                // Single fails on no entry or on more than one, so this also checks that exactly
                // one entry was written under the source.
                var entry = new EventLog("Application").Entries.Cast<EventLogEntry>().Single(e => e.Source == source);
                Assert.Equal(EventLogEntryType.Information, entry.EntryType);
                Assert.Equal(123, entry.InstanceId);
                Assert.Equal("disk check passed", entry.Message);
            }
        }

        [Fact]
        public void WithoutSource_BothButtonsAskForOne()
        {
            using (var form = Open("", "no source"))
            {
                Assert.Equal("Please specify an event source.", Click(form, "cmdCreateEventSource"));
                Assert.Equal("Please specify an event source.", Click(form, "cmdWriteLogEntry"));
            }
        }
    }
}
