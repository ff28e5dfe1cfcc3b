// Stand-in for rf21xAPILib, the COM type library over the native driver of RF21x keypad receivers
// (coclass rf21xAPISimple), with the members 005_rf21xapicsharp calls. There is no COM and no
// receiver here, so it is a plain class that simulates the receivers. rf21x_api_Base makes a new
// instance in every method, so all state is process-wide (static), keyed by the handles handed out.
//
// Which receivers are plugged in and which keys their keypads press come from the text file named
// by the environment variable RF21X_KEYPRESS_FILE (unset or missing: no receiver). One entry a line;
// blank lines and lines starting with # are skipped:
//   receiver PORT [FACTORY-SERIAL]   a receiver at PORT ("hid://SERIAL" or "COMn"); the factory
//                                    serial defaults to SERIAL (the port without "hid://")
//   press PORT KEYPAD-ID KEYS        a keypad of that receiver presses KEYS (the rest of the line)
// The file is read when a receiver is listed or opened and when a quiz starts: each start queues
// that receiver's presses, in file order, from keypads within the ID range given to rf21x_Open.
// rf21x_GetMessage hands them out one by one; stopping the quiz drops the ones not yet read.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;

namespace rf21xAPILib
{
    public class rf21xAPISimple
    {
        public const string KeyPressFileVariable = "RF21X_KEYPRESS_FILE";

        private const int MT_Student = 2;
        private const int MT_SetId = 3;

        private class Device
        {
            public string Port;
            public bool IsOpen;
            public int MinId, MaxId;
            public int QuizType;
            public Queue<Message> Pending = new Queue<Message>();
        }

        private class Message
        {
            public int Type, KeypadId, QuizType;
            public IntPtr Data = IntPtr.Zero;
            public string Text;
        }

        private static readonly object sync = new object();
        private static long lastHandle;
        private static readonly Dictionary<IntPtr, Device> devices = new Dictionary<IntPtr, Device>();
        private static readonly Dictionary<IntPtr, Message> buffers = new Dictionary<IntPtr, Message>();
        private static readonly Dictionary<string, string> userSerials = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        private static IntPtr NewHandle()
        {
            return new IntPtr(Interlocked.Increment(ref lastHandle));
        }

        /// <summary>The lines of the key-press file that start with kind, split in at most parts words.</summary>
        private static List<string[]> ReadFile(string kind, int parts)
        {
            string path = Environment.GetEnvironmentVariable(KeyPressFileVariable);
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
            {
                return new List<string[]>();
            }
            return File.ReadAllLines(path)
                .Select(l => l.Trim().Split(new[] { ' ', '\t' }, parts, StringSplitOptions.RemoveEmptyEntries))
                .Where(w => w.Length > 1 && w[0].Equals(kind, StringComparison.OrdinalIgnoreCase))
                .ToList();
        }

        private static string[] FindReceiver(string port)
        {
            return ReadFile("receiver", 3).FirstOrDefault(w => w[1].Equals(port, StringComparison.OrdinalIgnoreCase));
        }

        private static string FactorySerial(string port)
        {
            string[] receiver = FindReceiver(port);
            if (receiver == null)
            {
                return string.Empty;
            }
            if (receiver.Length > 2)
            {
                return receiver[2];
            }
            return port.StartsWith("hid://", StringComparison.OrdinalIgnoreCase) ? port.Substring(6) : port;
        }

        private static Device OpenDevice(IntPtr dev)
        {
            Device d;
            return devices.TryGetValue(dev, out d) && d.IsOpen ? d : null;
        }

        public IntPtr rf21x_CreateDevice(int deviceType)
        {
            lock (sync)
            {
                IntPtr handle = NewHandle();
                devices[handle] = new Device();
                return handle;
            }
        }

        public void rf21x_DestoryDevice(IntPtr dev)
        {
            lock (sync)
            {
                devices.Remove(dev);
            }
        }

        public int rf21x_Open(IntPtr dev, string port, int minId, int maxId)
        {
            lock (sync)
            {
                Device d;
                if (!devices.TryGetValue(dev, out d) || FindReceiver(port) == null)
                {
                    return 0;
                }
                d.Port = port;
                d.MinId = minId;
                d.MaxId = maxId;
                d.IsOpen = true;
                return 1;
            }
        }

        public int rf21x_Close(IntPtr dev)
        {
            lock (sync)
            {
                Device d = OpenDevice(dev);
                if (d == null)
                {
                    return 0;
                }
                d.IsOpen = false;
                d.Pending.Clear();
                return 1;
            }
        }

        /// <summary>1 and the serial of the index-th plugged HID receiver, 0 past the last one.</summary>
        public int rf21x_GetHidSerialNumber(int index, ref string buffer, int maxLength)
        {
            List<string> serials = ReadFile("receiver", 3)
                .Where(w => w[1].StartsWith("hid://", StringComparison.OrdinalIgnoreCase))
                .Select(w => w[1].Substring(6)).ToList();
            if (index < 0 || index >= serials.Count)
            {
                return 0;
            }
            buffer = serials[index];
            return 1;
        }

        /// <summary>isDefault 1 reads the factory serial, 0 the user-set one (the factory serial until one is written).</summary>
        public int rf21x_ReadDeviceSerialNumber(IntPtr dev, string port, ref string buf, int length, int isDefault)
        {
            lock (sync)
            {
                if (OpenDevice(dev) == null)
                {
                    return 0;
                }
                string sn;
                buf = isDefault == 0 && userSerials.TryGetValue(port, out sn) ? sn : FactorySerial(port);
                return 1;
            }
        }

        public bool rf21x_WriteDeviceSerialNumber(IntPtr dev, string port, string sn)
        {
            lock (sync)
            {
                if (OpenDevice(dev) == null)
                {
                    return false;
                }
                userSerials[port] = sn;
                return true;
            }
        }

        public bool rf21x_ResetDeviceSerialNumber(IntPtr dev, string port)
        {
            lock (sync)
            {
                if (OpenDevice(dev) == null)
                {
                    return false;
                }
                userSerials.Remove(port);
                return true;
            }
        }

        /// <summary>The next keypad takes the ID and answers with an MT_SetId message.</summary>
        public int rf21x_SetKeypadId(IntPtr dev, int keypadId)
        {
            lock (sync)
            {
                Device d = OpenDevice(dev);
                if (d == null)
                {
                    return 0;
                }
                d.Pending.Enqueue(new Message { Type = MT_SetId, KeypadId = keypadId, QuizType = d.QuizType, Text = string.Empty });
                Monitor.PulseAll(sync);
                return 1;
            }
        }

        public int rf21x_StartQuiz(IntPtr dev, int quizType, int param1, int param2)
        {
            lock (sync)
            {
                Device d = OpenDevice(dev);
                if (d == null)
                {
                    return 0;
                }
                d.QuizType = quizType;
                d.Pending.Clear();
                foreach (string[] w in ReadFile("press", 4))
                {
                    int keypadId;
                    if (w.Length == 4 && w[1].Equals(d.Port, StringComparison.OrdinalIgnoreCase)
                        && int.TryParse(w[2], out keypadId) && keypadId >= d.MinId && keypadId <= d.MaxId)
                    {
                        d.Pending.Enqueue(new Message { Type = MT_Student, KeypadId = keypadId, QuizType = quizType, Text = w[3] });
                    }
                }
                Monitor.PulseAll(sync);
                return 1;
            }
        }

        public int rf21x_StartQuizDirectly(IntPtr dev, int quizType, IntPtr buffer)
        {
            return rf21x_StartQuiz(dev, quizType, 0, 0);
        }

        public int rf21x_StopQuiz(IntPtr dev)
        {
            lock (sync)
            {
                Device d = OpenDevice(dev);
                if (d == null)
                {
                    return 0;
                }
                d.QuizType = 0;
                d.Pending.Clear();
                return 1;
            }
        }

        public IntPtr rf21x_CreateMessageBuffer()
        {
            lock (sync)
            {
                IntPtr handle = NewHandle();
                buffers[handle] = new Message();
                return handle;
            }
        }

        public void rf21x_DestoryMessageBuffer(IntPtr msg)
        {
            lock (sync)
            {
                Message m;
                if (buffers.TryGetValue(msg, out m))
                {
                    if (m.Data != IntPtr.Zero)
                    {
                        Marshal.FreeHGlobal(m.Data);
                    }
                    buffers.Remove(msg);
                }
            }
        }

        public void rf21x_ClearMessageBuffer(IntPtr dev)
        {
            lock (sync)
            {
                Device d;
                if (devices.TryGetValue(dev, out d))
                {
                    d.Pending.Clear();
                }
            }
        }

        /// <summary>
        /// 1 when the receiver's next message was copied into the buffer msg; otherwise 0, after
        /// waiting up to 50 ms for one so that a caller's polling loop does not spin.
        /// </summary>
        public int rf21x_GetMessage(IntPtr dev, ref IntPtr msg)
        {
            lock (sync)
            {
                Device d = OpenDevice(dev);
                Message m;
                if (d == null || !buffers.TryGetValue(msg, out m))
                {
                    Monitor.Wait(sync, 50);
                    return 0;
                }
                if (d.Pending.Count == 0)
                {
                    Monitor.Wait(sync, 50);
                    if (d.Pending.Count == 0 || !d.IsOpen)
                    {
                        return 0;
                    }
                }
                Message next = d.Pending.Dequeue();
                m.Type = next.Type;
                m.KeypadId = next.KeypadId;
                m.QuizType = next.QuizType;
                if (m.Data != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(m.Data);
                }
                m.Data = Marshal.StringToHGlobalAnsi(next.Text);
                return 1;
            }
        }

        public int rf21x_GetMessageType(IntPtr msg)
        {
            lock (sync)
            {
                Message m;
                return buffers.TryGetValue(msg, out m) ? m.Type : 0;
            }
        }

        public int rf21x_GetKeypadId(IntPtr msg)
        {
            lock (sync)
            {
                Message m;
                return buffers.TryGetValue(msg, out m) ? m.KeypadId : 0;
            }
        }

        public int rf21x_GetQuizType(IntPtr msg)
        {
            lock (sync)
            {
                Message m;
                return buffers.TryGetValue(msg, out m) ? m.QuizType : 0;
            }
        }

        /// <summary>The keys of the message in the buffer, as an ANSI C string valid until the buffer is reused or destroyed.</summary>
        public IntPtr rf21x_GetData(IntPtr msg)
        {
            lock (sync)
            {
                Message m;
                return buffers.TryGetValue(msg, out m) ? m.Data : IntPtr.Zero;
            }
        }
    }
}
