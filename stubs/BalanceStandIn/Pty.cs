// Part of the balance stand-in: the pseudo-terminal whose program end is linked as a serial port
// name. Like a real line, bytes sent while the program has the port closed are lost.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;

namespace BalanceStandIn
{
    public sealed class Pty : IDisposable
    {
        [DllImport("libc", SetLastError = true)] static extern int posix_openpt(int flags);
        [DllImport("libc")] static extern int grantpt(int fd);
        [DllImport("libc")] static extern int unlockpt(int fd);
        [DllImport("libc")] static extern IntPtr ptsname(int fd);
        [DllImport("libc", SetLastError = true)] static extern IntPtr read(int fd, byte[] buffer, IntPtr count);
        [DllImport("libc", SetLastError = true)] static extern IntPtr write(int fd, byte[] buffer, IntPtr count);
        [DllImport("libc")] static extern int poll([In, Out] PollFd[] fds, uint count, int timeout);
        [DllImport("libc")] static extern int close(int fd);
        [DllImport("libc")] static extern int symlink(string target, string linkpath);

        [StructLayout(LayoutKind.Sequential)]
        struct PollFd { public int fd; public short events, revents; }

        const int O_RDWR = 2, O_NOCTTY = 0x100;
        const short POLLIN = 1, POLLHUP = 0x10;
        readonly int master;
        readonly string link;

        public Pty(string link)
        {
            master = posix_openpt(O_RDWR | O_NOCTTY);
            if (master < 0 || grantpt(master) != 0 || unlockpt(master) != 0) throw new IOException("no pseudo-terminal");
            this.link = link;
            File.Delete(link);
            if (symlink(Marshal.PtrToStringAnsi(ptsname(master)), link) != 0) throw new IOException("cannot link " + link);
        }

        short Poll(int timeout)
        {
            var fds = new[] { new PollFd { fd = master, events = POLLIN } };
            return poll(fds, 1, timeout) > 0 ? fds[0].revents : (short)0;
        }

        /// <summary>
        /// The next byte from the program, waiting while its end is closed; -1 when none came in
        /// quietMs (when quietMs is not negative).
        /// </summary>
        public int ReadByte(int quietMs = -1)
        {
            var one = new byte[1];
            var until = DateTime.Now.AddMilliseconds(quietMs);
            while (quietMs < 0 || DateTime.Now < until)
            {
                short events = Poll(20);
                if ((events & POLLIN) != 0 && (long)read(master, one, (IntPtr)1) == 1) return one[0];
                if ((events & POLLHUP) != 0) Thread.Sleep(20);
            }
            return -1;
        }

        /// <summary>Sends to the program, or drops the bytes while its end is closed.</summary>
        public void Write(byte[] data)
        {
            if ((Poll(0) & POLLHUP) != 0) return;
            write(master, data, (IntPtr)data.Length);
        }

        public void Dispose()
        {
            File.Delete(link);
            close(master);
        }
    }
}
