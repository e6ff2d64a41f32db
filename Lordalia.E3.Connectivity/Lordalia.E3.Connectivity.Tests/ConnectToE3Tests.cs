/*
 * Tests ConnectToE3 against E3Standin.exe, which RunningE3 starts under mono with sample.e3s and
 * keeps running for the length of a using block. Connection builds each client with a minimum
 * build, the architecture check and KeepConnection switched on. ProcessId reads a connected
 * object's process id through a late-bound GetProcessProperty call, so a test can compare it with
 * the process it started. The tests that need a running instance open and dispose their own, and
 * the rest start none.
 */
namespace Lordalia.E3.Connectivity.Tests
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.InteropServices;
    using Lordalia.Interfaces.E3.Connectivity.Exceptions;
    using Microsoft.VisualBasic.CompilerServices;
    using Xunit;

    public class ConnectToE3Tests
    {
        /// <summary>Starts the E3 stand-in beside the tests; disposing closes it.</summary>
        private sealed class RunningE3 : IDisposable
        {
            private readonly Process _process;

            public RunningE3()
            {
                string exe = Path.Combine(Path.GetDirectoryName(typeof(ConnectToE3Tests).Assembly.Location), "E3Standin.exe");
                // Standard output is redirected so the constructor can wait for the first printed
                // line. Standard input is redirected so Dispose can close it.
                _process = Process.Start(new ProcessStartInfo("mono", $"\"{exe}\" sample.e3s")
                {
                    UseShellExecute = false,
                    RedirectStandardInput = true,
                    RedirectStandardOutput = true,
                });
                _process.StandardOutput.ReadLine(); // printed once it is registered
            }

            public int Id => _process.Id;

            public void Dispose()
            {
                // Closing standard input ends the process's input; if the process has not exited
                // within 10000 ms it is killed, so it does not outlive the test.
                _process.StandardInput.Close();
                if (!_process.WaitForExit(10000))
                {
                    _process.Kill();
                }
            }
        }

        /// <summary>
        /// The default of 1100 is the build the tests expect the running instance to meet; passing
        /// int.MaxValue makes any build too low.
        /// </summary>
        private static ConnectToE3 Connection(int minBuild = 1100) =>
            new ConnectToE3 { MinBuild = minBuild, CheckArchitectureContext = true, KeepConnection = true };

        /// <summary>
        /// The tests compare the result with the started process id as a string.
        /// </summary>
        private static object ProcessId(object e3) =>
            NewLateBinding.LateGet(e3, null, "GetProcessProperty", new object[] { "ProcessID" }, null, null, null);

        [Fact]
        public void Connect_FindsTheRunningE3_AndKeepsToItOnTheNextCall()
        {
            using (var running = new RunningE3())
            {
                ConnectToE3 connection = Connection();
                object e3 = null;
                object again = null;

                Assert.True(connection.Connect(ref e3));
                Assert.Equal(running.Id.ToString(), ProcessId(e3));
                // The client also records the process id it connected to.
                Assert.Equal(running.Id, connection.LastConnectedE3ProcessId);
                // The second call takes the instance from the running object table.
                Assert.True(connection.Connect(ref again));
                Assert.Equal(running.Id.ToString(), ProcessId(again));
            }
        }

        [Fact]
        public void Connect_BuildBelowMinBuild_ThrowsMinimumBuildException()
        {
            using (new RunningE3())
            {
                object e3 = null;
                Assert.Throws<MinimumBuildException>(() => Connection(int.MaxValue).Connect(ref e3));
            }
        }

        [Fact]
        public void Connect_NoneRunning_Fails()
        {
            object e3 = null;
            ConnectToE3 connection = Connection();
            // With AutoStartE3 left at its default, the test only requires that the call fails.
            // Once auto-start is off, the failure must be E3ConnectionException.
            Assert.ThrowsAny<Exception>(() => connection.Connect(ref e3));
            connection.AutoStartE3 = false;
            Assert.Throws<E3ConnectionException>(() => connection.Connect(ref e3));
        }

        [Fact]
        public void E3ProcessId_BelowZero_ThrowsInvalidProcessIdException()
        {
            // The setter itself rejects a negative id, so the exception comes from the object
            // initializer.
            Assert.Throws<InvalidProcessIdException>(() => new ConnectToE3 { E3ProcessId = -1 });
        }

        [Fact]
        public void ReleaseComObject_ThrowsForNothing_AndLetsAManagedObjectPass()
        {
            object nothing = null;
            object managed = new object();

            Assert.Throws<InvalidComObjectException>(() => ConnectToE3.ReleaseComObject(ref nothing));
            // A managed object is not released; the call gives 0 and leaves the reference set. A
            // null reference throws instead.
            Assert.Equal(0, ConnectToE3.ReleaseComObject(ref managed));
            Assert.NotNull(managed);
        }
    }
}
