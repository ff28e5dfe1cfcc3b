using System;

namespace rf21x_api_csharp
{
    /// <summary>
    /// One connected receiver: its port, native device and message buffer, its factory (def) and
    /// user-set (mod) serial numbers, and its state. message is a field because it is passed by ref.
    /// </summary>
    public class DeviceHanlder
    {
        public string port;
        public IntPtr rf21xDevice = IntPtr.Zero;
        public IntPtr message = IntPtr.Zero;
        public string defDeviceSerialNumber;
        public string modDeviceSerialNumber;
        public bool isQuizStart;
        public bool isConnected;
        public bool isModified;
    }
}
