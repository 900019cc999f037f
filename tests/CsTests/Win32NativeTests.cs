/*
 * Calls the kernel32 entry points through P/Invoke signatures on a running sleep process. It finds
 * mappings in /proc/<pid>/maps, reads a header, writes and reads back four bytes, and checks that
 * a read at address 0 fails. A non-zero return marks success, as in Win32.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using Xunit;

// The kernel32 stand-in (stubs/Win32Native) through PopMM's own signatures (008 NativeMethods): GameProcessMonitor
// reads the game it started to see that it runs, and patches it.
public class Win32NativeTests
{
    [DllImport("kernel32")] static extern IntPtr OpenProcess(uint access, int inherit, uint processId);
    [DllImport("kernel32")] static extern int CloseHandle(IntPtr handle);
    [DllImport("kernel32")] static extern int ReadProcessMemory(IntPtr process, IntPtr address, [In, Out] byte[] buffer, uint size, ref IntPtr read);
    [DllImport("kernel32")] static extern int WriteProcessMemory(IntPtr process, IntPtr address, [In, Out] byte[] buffer, uint size, ref IntPtr written);

    /// <summary>
    /// Takes the first maps line whose permission column matches and parses the hex start address
    /// before the dash. For example, "55d0c3a00000-55d0c3a02000 r--p …" gives 0x55d0c3a00000.
    /// </summary>
    static IntPtr MappingStart(int pid, string permissions)
    {
        string line = File.ReadLines("/proc/" + pid + "/maps").First(l => l.Split(' ')[1] == permissions);
        return new IntPtr(Convert.ToInt64(line.Split('-')[0], 16));
    }

    [Fact]
    public void ReadsAndPatchesTheMemoryOfAStartedProgram()
    {
        using (Process game = Process.Start(new ProcessStartInfo("sleep", "30") { UseShellExecute = false }))
        {
            try
            {
                // As GameProcessMonitor does, look only once the program runs (a handle from before its exec reads nothing).
                SpinWait.SpinUntil(() => File.ReadAllText("/proc/" + game.Id + "/comm").Trim() == "sleep", 5000);
                // The returned handle is passed to every call below and closed at the end.
                IntPtr handle = OpenProcess(0x8 | 0x10 | 0x20, 1, (uint)game.Id);
                Assert.NotEqual(IntPtr.Zero, handle);
                var header = new byte[4];
                IntPtr count = IntPtr.Zero;
                // count comes back as the number of bytes read.
                Assert.NotEqual(0, ReadProcessMemory(handle, MappingStart(game.Id, "r--p"), header, 4, ref count));
                // The test expects the first read-only mapping of the program to begin with the
                // ELF magic bytes.
                Assert.Equal(new byte[] { 0x7f, (byte)'E', (byte)'L', (byte)'F' }, header);
                Assert.Equal(4, count.ToInt32());

                // The first writable private mapping is used as the place to patch.
                IntPtr data = MappingStart(game.Id, "rw-p");
                var patch = new byte[] { 1, 2, 3, 4 };
                Assert.NotEqual(0, WriteProcessMemory(handle, data, patch, 4, ref count));
                var back = new byte[4];
                // Reading back through the same handle shows the write reached the process.
                ReadProcessMemory(handle, data, back, 4, ref count);
                Assert.Equal(patch, back);
                // Nothing is mapped at address 0, so the read must report failure with 0.
                Assert.Equal(0, ReadProcessMemory(handle, IntPtr.Zero, back, 4, ref count));
                Assert.NotEqual(0, CloseHandle(handle));
            }
            finally { game.Kill(); }
        }
    }
}
