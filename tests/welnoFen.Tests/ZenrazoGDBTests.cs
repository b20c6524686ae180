/*
 * Checks that opening the sample database fills the static zenrazoGDB.GDB with its layouts, and
 * that closing it and then the engine clears both static references.
 */
using System;
using System.IO;
using System.Linq;
using Xunit;

namespace welnoFen.Tests
{
    public class ZenrazoGDBTests
    {
        [Fact]
        public void OpensAndClosesTheSampleDatabaseThroughTheEngine()
        {
            var engine = new zenrazoGDBEngine();
            var gdb = new zenrazoGDB();
            // Resolved against the base directory, so City.gdb must sit beside the test assembly.
            gdb.OpenGDB(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "City.gdb"));
            Assert.NotNull(zenrazoGDB.GDB);
            Assert.Contains("Город Энск", zenrazoGDB.GDB.Layouts.Select(l => l.Name));
            gdb.CloseGDB();
            Assert.Null(zenrazoGDB.GDB);
            engine.CloseGDBEngine();
            Assert.Null(zenrazoGDBEngine.GDBEngine);
        }
    }
}
