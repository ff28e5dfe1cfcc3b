/*
 * Runs the private static Main of ConsoleApplication2.Program through reflection. It checks, by a
 * file the child process writes, that two arguments start a process and wait for it while three
 * start nothing.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;

namespace ConsoleApplication2.Tests
{
    public class ProgramTests
    {
        // The program's own Main, as the process starts it.
        static void RunMain(params string[] args)
        {
            var main = Assembly.Load("ConsoleApplication2").GetType("ConsoleApplication2.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
            // The args array is wrapped in an object array so Invoke passes it as Main's single
            // string[] parameter.
            main.Invoke(null, new object[] { args });
        }

        [Fact]
        public void StartsTheNamedProgramWithItsCommandLineAndWaitsForIt()
        {
            // A fresh GUID name keeps runs apart.
            string file = Path.Combine(Path.GetTempPath(), "ca2-" + Guid.NewGuid().ToString("N"));
            // The child sleeps before writing: the file exists on return only if Main waited.
            RunMain("/bin/sh", "-c \"sleep 1; echo started > " + file + "\"");
            Assert.Equal("started", File.ReadAllText(file).Trim());
            File.Delete(file);
        }

        [Fact]
        public void AnotherArgumentCountStartsNothing()
        {
            string file = Path.Combine(Path.GetTempPath(), "ca2-" + Guid.NewGuid().ToString("N"));
            RunMain("/bin/sh", "-c", "echo started > " + file);
            Assert.False(File.Exists(file));
        }
    }
}
