using System;

namespace rf21x_api_csharp
{
    /// <summary>
    /// A receiver plugged in or removed: USB IDs, its port ("hid://" and the instance ID) and the
    /// full device instance path.
    /// </summary>
    public class EnjoyEventArgs : EventArgs
    {
        public string DevicePID { get; set; }
        public string DeviceVID { get; set; }
        public string DeviceInstanceID { get; set; }
        public string DeviceInstancePath { get; set; }
    }

    /// <summary>
    /// One message from a receiver: a keypad's answer (Data, as validated) or its reply to SetKeypadId.
    /// HIDSN is the receiver's port; KeyTime is whole seconds since the quiz started.
    /// </summary>
    public class EnjoyMessageEventArgs : EventArgs
    {
        public Enums.RF21xMessageType MessageType { get; set; }
        public int KeypadId { get; set; }
        public int QuizType { get; set; }
        public string HIDSN { get; set; }
        public string Data { get; set; }
        public long KeyTime { get; set; }
    }
}
