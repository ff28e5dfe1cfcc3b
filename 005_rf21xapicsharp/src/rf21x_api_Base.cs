/*
 * Wraps a native rf21x keypad-base library behind instance methods that share static state. WMI
 * watchers on USB controller associations raise connected and disconnected events for one fixed
 * VID/PID pair, and registry and WMI queries list matching devices and COM ports. connect opens a
 * base per port and records it in dictDeviceHandlers, keyed by port. ExecuteGetMessage only polls
 * handlers with a non-zero message buffer, so CreateMessageBuffer must run after connect and
 * before ThreadTask starts one polling thread per handler. Each polled message goes through
 * ProcessMessage, which checks the key data against the static quiz settings, keeps the latest
 * accepted answer per keypad for resubmission, and raises EnjoyKeyStatus. Most errors are caught
 * and written to an hourly log file.
 */
using rf21xAPILib;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Management;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using Microsoft.Win32;

namespace rf21x_api_csharp
{
    /// <summary>
    /// Device handlers, quiz settings, USB watchers and the response stopwatch are all static, so
    /// every instance shares them. Only the three events and isPollingStopped belong to an
    /// instance, and the polling threads that ThreadTask starts read the flag of the instance that
    /// started them.
    /// </summary>
    public class rf21x_api_Base
    {
        #region Private Variables

        /// <summary>
        /// ProcessMessage reads this, not the nested RF21xQuizType below. Its Grade and Number
        /// cases accept messages only while this equals QT_Number, so callers must set it along
        /// with questionType before polling.
        /// </summary>
        public static Enums.RF21xQuizType quizType = Enums.RF21xQuizType.QT_Unknow;
        /// <summary>
        /// Selects the validation branch in ProcessMessage. None, and any value without its own
        /// case, falls to the default branch, which accepts every message.
        /// </summary>
        public static Enums.QuestionType questionType = Enums.QuestionType.None;
        public static int lastQuizParam1 = 0;
        public static int lastQuizParam2 = 0;

        /// <summary>
        /// Holds at most one message per keypad, because each accepted message first removes
        /// earlier entries with the same KeypadId. It starts as null. ExecuteGetMessage replaces it
        /// with a new empty list in every start mode except Resubmit, and in Resubmit mode replays
        /// it instead.
        /// </summary>
        private static List<EnjoyMessageEventArgs> lstReSubmitMessages = null;

        /// <summary>
        /// ExecuteGetMessage reads this once when each polling thread starts. Resubmit replays the
        /// stored answers through EnjoyKeyStatus before polling. Any other value discards them.
        /// </summary>
        public static Enums.StartMode startMode = Enums.StartMode.StartAfresh;

        /// <summary>
        /// StartQuiz and StartQuizDirectly restart this, and StopQuiz stops it without resetting
        /// it. ProcessMessage takes each message's KeyTime from it, so a message that arrives after
        /// StopQuiz gets the frozen final time.
        /// </summary>
        private static Stopwatch responseKeyTimeStpWtch = new Stopwatch();

        public delegate void EnjoyConnectedEventHandler(object sender, EnjoyEventArgs e);

        public delegate void EnjoyDisconnectedEventHandler(object sender, EnjoyEventArgs e);

        /// <summary>
        /// Carries one decoded keypad message. It is raised both for live messages and for messages
        /// replayed in Resubmit mode.
        /// </summary>
        public delegate void EnjoyKeyStatusEventHandler(object sender, EnjoyMessageEventArgs e);

        public enum RF21xDeviceType
        {
            DT_Unknow,
            DT_RF217,
            DT_RF218,
            DT_RF219,
            DT_RF215
        };

        public enum RF21xMessageType
        {
            MT_Unknow,
            MT_Teacher,
            MT_Student,
            MT_SetId
        };
        /// <summary>
        /// StartQuiz and StartQuizDirectly look up the caller's quiz-type string among these member
        /// names and send the member's ordinal to the native library. The order is therefore the
        /// wire value: QT_Unknow is 0, QT_Rush 1, QT_Single 2, up to Qt_JudgeOrVote 8. Reordering
        /// or inserting members changes what the device receives. The lookup is case-sensitive, so
        /// "qt_number" is rejected.
        /// </summary>
        public enum RF21xQuizType
        {
            QT_Unknow,
            QT_Rush,
            QT_Single,
            QT_Multiple,
            QT_Number,
            QT_Text,
            QT_Classify,
            QT_Sort,
            Qt_JudgeOrVote
        };

        /// <summary>
        /// Will Notify as to when a device is connected
        /// </summary>
        public event EnjoyConnectedEventHandler EnjoyConnectedEvent;
        /// <summary>
        /// Will Notify as to when a device is disconnected
        /// </summary>
        public event EnjoyDisconnectedEventHandler EnjoyDisconnectEvent;
        /// <summary>
        ///  Will Notify as to what Key was pressed 
        /// </summary>
        public event EnjoyKeyStatusEventHandler EnjoyKeyStatus;

        /// <summary>
        /// The Add methods register a query only while the matching field is null. The first
        /// instance therefore binds the handlers, and later instances register nothing.
        /// </summary>
        public static ManagementEventWatcher removeUSBEventWatcher = null;
        public static ManagementEventWatcher addUSBEventWatcher = null;

        /// <summary>
        /// Indicates the User has wished to stop polling 
        /// </summary>
        public bool isPollingStopped { get; set; }

        public static Dictionary<string, DeviceHanlder> dictDeviceHandlers = new Dictionary<string, DeviceHanlder>();

        /// <summary>
        /// ProcessMessage reads choices, grade, sequence, number or trueFalse, whichever matches
        /// questionType. That object must be assigned before such messages arrive; otherwise the
        /// access throws inside ProcessMessage and the message is logged and dropped.
        /// </summary>
        public static RushAnswer rushAnswer;
        public static Number number;
        public static Sequence sequence;
        public static Grade grade;
        public static SignIn signIn;
        public static Choice choices;
        public static TrueFalse trueFalse;
        public static TextMessage textMessage;


        #endregion Private Variables
        #region Static Methods

        /// <summary>
        /// Appends a timestamped line to an hourly log under Documents\Talrono\Log\TalronoAPILog,
        /// for example "Rf21xlog 2024-3-7-14.txt" for 14:xx. The folder is not created here. Any
        /// failure, including a missing folder or a file locked by another thread, returns false
        /// and the message is lost.
        /// </summary>
        public static bool CreateLogFileAlongMessages(string message)
        {
            // The parts of the timestamp are not zero-padded. At 09:05 on 7 March, for example,
            // the file suffix is "-3-7-9", and a new file starts each hour of local time.
            try
            {

                string printMessage; string Temp; string TempYear; string TempMonth; string TempDate; string TempHour; string strLogFilePath;
                TempYear = DateTime.Now.Year.ToString();
                TempMonth = DateTime.Now.Month.ToString(); ;
                TempDate = DateTime.Now.Day.ToString();
                TempHour = DateTime.Now.TimeOfDay.Hours.ToString();

                Temp = "" + TempYear + "-" + TempMonth + "-" + TempDate + "-" + TempHour + "";
                // Personal is the current user's Documents folder.
                strLogFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\Meridia\Log\TalronoAPILog\" + @"Rf21xlog" + " " + Temp + ".txt";
                // Both branches write the same text. This one creates the file: a StreamWriter in
                // append mode creates a missing file.
                if (File.Exists(strLogFilePath) == false)
                {
                    // The line format is the short date, the long time, " ==> " and the message,
                    // and it is also echoed to the console.
                    printMessage = DateTime.Now.ToShortDateString().ToString() + " " + DateTime.Now.ToLongTimeString().ToString() + " ==> " + message;
                    Console.WriteLine(printMessage);

                    StreamWriter sw = new StreamWriter(strLogFilePath, true);
                    sw.Write(printMessage + Environment.NewLine);
                    sw.Close();
                    sw = null;

                    return true;
                }

                // This branch is reached only when the hourly file already exists.
                printMessage = DateTime.Now.ToShortDateString().ToString() + " " + DateTime.Now.ToLongTimeString().ToString() + " ==> " + message;
                Console.WriteLine(printMessage);
                //Append text to the existing log file.
                StreamWriter sw1 = File.AppendText(strLogFilePath);
                sw1.Write(printMessage + Environment.NewLine);
                sw1.Close();
                sw1 = null;

                return true;

            }
            catch (ThreadAbortException)
            {
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        #endregion Static Methods

        #region Protected Methods
        /// <summary>
        /// To Notify when a device is connected
        /// </summary>
        /// <param name="e">EnjoyEventArgs</param>
        /// <returns> None</returns>
        [STAThread]
        protected virtual void EnjoyConnectedEventListner(EnjoyEventArgs e)
        {
            // This runs on the WMI watcher's thread, not on the thread that constructed the
            // object. Subscribers that touch UI must marshal the call themselves.
            EnjoyConnectedEvent(this, e);
        }

        /// <summary>
        /// To Notify when a device is disconnected
        /// </summary>
        /// <param name="e">EnjoyEventArgs</param>
        /// <returns> None</returns>
        [STAThread]
        protected virtual void EnjoyDisconnectedEventListener(EnjoyEventArgs e)
        {
            EnjoyDisconnectEvent(this, e);
        }

        /// <summary>
        /// To Notify the keypad status
        /// </summary>
        /// <param name="e">EnjoyMessageEventArgs</param>
        /// <returns> None</returns>
        protected virtual void EnjoyKeyStatusEventLitner(EnjoyMessageEventArgs e)
        {
            // With no subscriber the message is dropped here. ProcessMessage has already stored it
            // in the resubmit list by then, so a later Resubmit replay can still deliver it.
            if (EnjoyKeyStatus != null)
            {
                EnjoyKeyStatus(this, e);
            }
        }
        #endregion Protected Methods

        #region Public Methods
        /// <summary>
        /// To register the devices insert and remove events
        /// </summary>
        /// <returns>None</returns>
        public rf21x_api_Base()
        {
            // The insert watcher is registered first. Each Add method re-throws after stopping its
            // own watcher, so a failure in the insert registration skips the remove registration.
            // Any failure, such as WMI being unavailable, is swallowed, and the object is still
            // built without hot-plug events.
            try
            {
                AddInsetUSBHandler();
                AddRemoveUSBHandler();
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// To register a devices remove event
        /// </summary>
        /// <returns>None</returns>
        [STAThread]
        public void AddRemoveUSBHandler()
        {
            try
            {
                // EnablePrivileges turns on the caller's token privileges for this WMI connection.
                ManagementScope theScope = new ManagementScope(@"root\CIMV2");
                theScope.Options.EnablePrivileges = true;

                // Because the watcher is static, USBRemoved stays bound to the first instance that
                // got here. Disconnect events therefore reach only that instance's subscribers.
                if (removeUSBEventWatcher == null)
                {
                    // Only the Device is removed from USB.
                    WqlEventQuery theRemoveQuery = new WqlEventQuery();
                    // With WITHIN 1 second, WMI polls for deletions about once a second, so a
                    // removal may be reported up to a second late.
                    theRemoveQuery.EventClassName = "__InstanceDeletionEvent";
                    theRemoveQuery.WithinInterval = new TimeSpan(0, 0, 1); // Timespan - 1 Second
                    // Win32_USBControllerDevice is an association class. Its Dependent property is
                    // the device path that USBRemoved reads.
                    theRemoveQuery.Condition = @"TargetInstance ISA 'Win32_USBControllerdevice'";

                    using (removeUSBEventWatcher = new ManagementEventWatcher(theScope, theRemoveQuery))
                    {
                        removeUSBEventWatcher.EventArrived += new EventArrivedEventHandler(USBRemoved);
                        // Start Listener...
                        removeUSBEventWatcher.Start();
                    }
                }
            }
            catch (Exception e)
            {
                // The exception goes to the console, the watcher is stopped if it was created, and
                // the exception is re-thrown. The field stays set, so a later call skips
                // registration.
                Console.WriteLine(e.Message);
                if (removeUSBEventWatcher != null)
                {
                    removeUSBEventWatcher.Stop();
                }

                throw e;
            }
        }

        /// <summary>
        /// To register a devices insert event
        /// </summary>
        /// <returns>None</returns>
        [STAThread]
        public void AddInsetUSBHandler()
        {
            try
            {
                // The same static guard as in AddRemoveUSBHandler: later instances do not
                // register, and USBAdded stays bound to the first instance.
                if (addUSBEventWatcher == null)
                {
                    ManagementScope theScope = new ManagementScope(@"root\CIMV2");
                    theScope.Options.EnablePrivileges = true;

                    // Only the Device is inserted into USB.
                    WqlEventQuery theQuery = new WqlEventQuery();
                    // Creation events polled every second, so an insertion may be reported up to a
                    // second late.
                    theQuery.EventClassName = "__InstanceCreationEvent";
                    theQuery.WithinInterval = new TimeSpan(0, 0, 1); // Timespan - 1 Second
                    theQuery.Condition = @"TargetInstance ISA 'Win32_USBControllerdevice'";

                    using (addUSBEventWatcher = new ManagementEventWatcher(theScope, theQuery))
                    {
                        addUSBEventWatcher.EventArrived += new EventArrivedEventHandler(USBAdded);
                        // Start Listener...
                        addUSBEventWatcher.Start();
                    }
                }
            }
            catch (Exception e)
            {
                // The field keeps the failed watcher, so later calls do not try to register again.
                Console.WriteLine(e.Message);
                if (addUSBEventWatcher != null)
                {
                    addUSBEventWatcher.Stop();
                }

                throw e;
            }
        }

        /// <summary>
        /// Handles a WMI creation event. It opens the inserted device's object and, when its
        /// DeviceID contains the fixed USB\VID_10C4&amp;PID_1819\ prefix, decodes that ID into
        /// EnjoyEventArgs and raises the connected event.
        /// </summary>
        [STAThread]
        public void USBAdded(object sender, EventArrivedEventArgs e)
        {
            Console.WriteLine("Plugged Start: " + DateTime.Now.ToString() + " " + DateTime.Now.Millisecond.ToString());

            // TargetInstance is the new association instance. The as-cast yields null for anything
            // else, and the event is then ignored.
            ManagementBaseObject mboNewEventArg = e.NewEvent["TargetInstance"] as ManagementBaseObject;
            if (mboNewEventArg != null)
            {
                // Dependent holds a WMI object path. ManagementObject binds to it when the first
                // property is read.
                using (ManagementObject devMgmt = new ManagementObject(mboNewEventArg["Dependent"].ToString()))
                {
                    if (devMgmt != null)
                    {
                        var vid = devMgmt.GetPropertyValue("DeviceID").ToString();

                        if ((vid != string.Empty) && vid.Contains(@"USB\VID_10C4&PID_1819\"))
                        {
                            EnjoyEventArgs dev = new EnjoyEventArgs();
                            int iVIDNdx = devMgmt.GetPropertyValue("DeviceID").ToString().IndexOf("VID_");
                            int iPIDNdx = devMgmt.GetPropertyValue("DeviceID").ToString().IndexOf("PID_");

                            dev.DevicePID = devMgmt.GetPropertyValue("DeviceID").ToString().Substring(iPIDNdx + 4, 4);
                            dev.DeviceVID = devMgmt.GetPropertyValue("DeviceID").ToString().Substring(iVIDNdx + 4, 4);
                            dev.DeviceInstanceID = "hid://" + devMgmt.GetPropertyValue("DeviceID").ToString().Substring(iPIDNdx + 4 + 5);
                            dev.DeviceInstancePath = devMgmt.GetPropertyValue("DeviceID").ToString();
                            if (!dev.DeviceInstanceID.Trim().Equals("hid://", StringComparison.CurrentCultureIgnoreCase))
                            {
                                //Fire Off the Event...
                                EnjoyConnectedEventListner(dev);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Public entry point for getSerialNumber. Nothing is caught here, so WMI errors reach the
        /// caller.
        /// </summary>
        public static string GetSerialNumber(string drive)
        {
            return getSerialNumber(drive);
        }
        /// <summary>
        /// Walks WMI associations from a logical drive letter to its partitions, then to their
        /// physical disks, and returns the SerialNumber of the last disk visited. It returns an
        /// empty string when no association matches. A disk with a null SerialNumber makes ToString
        /// throw, and the exception reaches the caller.
        /// </summary>
        private static string getSerialNumber(string drive)
        {
            #region Setup
            var serialNumber = string.Empty;

            //ensure the drive string ends with a single colon i.e. c: 
            drive = drive.TrimEnd(':') + ":";
            // Escapes backslashes and single quotes for a WQL string literal. TrimEnd strips every
            // trailing colon first, so "E", "E:" and "E::" all become "E:".
            string escapedDrive = drive.Replace(@"\", @"\\").Replace("'", @"\'");
            // The doubled braces are literal braces in string.Format, giving the WQL form
            // {Win32_LogicalDisk.DeviceID='E:'}.
            string wmiQuery = string.Format("associators of {{Win32_LogicalDisk.DeviceID='{0}'}} where AssocClass= Win32_LogicalDiskToPartition", escapedDrive);

            var queryResult = new ManagementObjectSearcher(wmiQuery).Get();
            #endregion

            foreach (ManagementObject partition in queryResult)
            {
                string innerWmiQuery = string.Format("associators of {{Win32_DiskPartition.DeviceID='{0}'}} where AssocClass= Win32_DiskDriveToDiskPartition", partition["DeviceID"]);
                var diskResult = new ManagementObjectSearcher(innerWmiQuery).Get();

                foreach (ManagementObject diskRoot in diskResult)
                {
                    // Backslashes are doubled after formatting, because the physical drive's
                    // DeviceID contains backslashes and WQL string literals need them escaped.
                    string drivesWmiQuery = string.Format("Select MediaType, PNPDeviceID, SerialNumber From Win32_DiskDrive Where DeviceID='{0}'", diskRoot["DeviceID"]).Replace(@"\", @"\\");
                    var driveResult = new ManagementObjectSearcher(drivesWmiQuery).Get();

                    foreach (ManagementObject disk in driveResult)
                    {
                        // Each match overwrites the last, so with several disks only the final
                        // one's serial is returned.
                        serialNumber = disk["SerialNumber"].ToString();
                    }

                }
            }
            return serialNumber;
        }

        /// <summary>
        /// The removal counterpart of USBAdded. It works from the device object's path text rather
        /// than its properties; in that text the backslashes inside the key value appear doubled,
        /// so the match uses doubled separators.
        /// </summary>
        [STAThread]
        public void USBRemoved(object sender, EventArrivedEventArgs e)
        {
            Console.WriteLine("UnPlugged Start: " + DateTime.Now.ToString() + " " + DateTime.Now.Millisecond.ToString());
            ManagementBaseObject mboNewEventArg = e.NewEvent["TargetInstance"] as ManagementBaseObject;
            if (mboNewEventArg != null)
            {
                using (ManagementObject devMgmt = new ManagementObject(mboNewEventArg["Dependent"].ToString()))
                {
                    // Was a Device Removed-???
                    if (devMgmt != null)
                    {
                        // ManagementObject.ToString returns the object path. The key value ends
                        // with a closing double quote, which the next step removes.
                        var sTemp = devMgmt.ToString();
                        sTemp = sTemp.Remove(sTemp.Length - 1);

                        if ((sTemp != string.Empty) && sTemp.Contains(@"USB\\VID_10C4&PID_1819\\"))
                        {
                            EnjoyEventArgs dev = new EnjoyEventArgs();
                            int iVIDNdx = sTemp.IndexOf("VID_");
                            int iPIDNdx = sTemp.IndexOf("PID_");

                            dev.DevicePID = sTemp.Substring(iPIDNdx + 4, 4);
                            dev.DeviceVID = sTemp.Substring(iVIDNdx + 4, 4);
                            dev.DeviceInstanceID = "hid://" + sTemp.ToString().Substring(iPIDNdx + 4 + 5).Replace(@"\", "");
                            dev.DeviceInstancePath = sTemp;
                            if (!dev.DeviceInstanceID.Trim().Equals("hid://", StringComparison.CurrentCultureIgnoreCase))
                            {
                                //Fire Off the Event...
                                EnjoyDisconnectedEventListener(dev);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// To retrieve Com Port Numbers
        /// </summary>
        /// <param name="VID">Vendor ID</param>
        /// <param name="PID">Product ID</param>
        /// <returns>List<string></returns>
        public List<string> ComPortNames(String VID, String PID)
        {
            // The pattern anchors the registry key name to start with VID_xxxx, any single
            // character, then PID_yyyy. The '.' matches the usual '&'. The match ignores case.
            String pattern = String.Format("^VID_{0}.PID_{1}", VID, PID);
            System.Text.RegularExpressions.Regex _rx = new System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            List<string> comports = new List<string>();
            RegistryKey rk1 = Registry.LocalMachine;
            // Walks HKLM\SYSTEM\CurrentControlSet\Enum\<enumerator>\<device>\<instance>. Nothing
            // here is caught, so a key that cannot be opened surfaces as an exception to the
            // caller.
            RegistryKey rk2 = rk1.OpenSubKey("SYSTEM\\CurrentControlSet\\Enum");

            foreach (String s3 in rk2.GetSubKeyNames())
            {
                RegistryKey rk3 = rk2.OpenSubKey(s3);
                foreach (String s in rk3.GetSubKeyNames())
                {
                    if (_rx.Match(s).Success)
                    {
                        RegistryKey rk4 = rk3.OpenSubKey(s);
                        foreach (String s2 in rk4.GetSubKeyNames())
                        {
                            RegistryKey rk5 = rk4.OpenSubKey(s2);
                            String location = (String)rk5.GetValue("LocationInformation");
                            if (!string.IsNullOrEmpty(location))
                            {
                                // Takes the four characters after the first '#' and trims leading
                                // zeros. Example: "Port_#0003.Hub_#0001" gives "0003", then "3",
                                // then "COM3". All zeros gives an empty string and is skipped.
                                // Fewer than four characters after '#' throws.
                                String portNum = location.Substring(location.IndexOf('#') + 1, 4).TrimStart('0');
                                if (portNum != string.Empty)
                                {
                                    // The argument is a string, so the #### format specifier has
                                    // no effect and the digits are used as they are.
                                    comports.Add(String.Format("COM{0:####}", portNum));
                                }
                            }
                        }
                    }
                }
            }
            return comports;
        }

        /// <summary>
        /// To check the Usb Device Driver Connected or not.
        /// </summary>
        /// <param name="pid">Product ID</param>
        /// <param name="vid">Vendor ID</param>
        /// <returns>bool</returns>
        public bool IsUsbDeviceConnected(string pid, string vid)
        {
            // Each association's string form is its object path, which includes both the
            // controller and the device keys. It counts as connected when both given substrings
            // appear anywhere in one path. The test is case-sensitive, and empty arguments match
            // any USB device.
            using (ManagementObjectSearcher mos = new ManagementObjectSearcher(@"Select * From Win32_USBControllerDevice"))
            {
                using (ManagementObjectCollection moc = mos.Get())
                {
                    foreach (ManagementObject txt in moc)
                    {
                        var value = Convert.ToString(txt);

                        if ((value.Contains(pid)) && (value.Contains(vid)))
                        {
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// To Get Connected Usb Drives.
        /// </summary>
        /// <param name="VID">Product Vendor ID</param>
        /// <param name="PID">Product Unique ID</param>
        /// <returns>Full Path</returns>
        public List<EnjoyEventArgs> GetConnectedUsbDrives(string VID, string PID)
        {
            // Lists every present device whose PnP DeviceID contains USB\VID_<VID>&PID_<PID>\, as
            // EnjoyEventArgs built the same way as the connected event's.
            List<EnjoyEventArgs> enjoyEventArgs = new List<EnjoyEventArgs>();
            ManagementScope theScope = new ManagementScope(@"root\CIMV2");
            theScope.Options.EnablePrivileges = true;

            string queryString = @"Select * From Win32_USBControllerDevice";
            ObjectQuery theQuery = new ObjectQuery(queryString);

            ManagementObjectSearcher theSearcher = new ManagementObjectSearcher(theScope, theQuery);

            //Look for the Specific Dependent

            foreach (ManagementObject prDevice in theSearcher.Get())
            {
                //Get Dependent  Device

                String Dependent = prDevice["Dependent"].ToString();
                // The Dependent path ends in DeviceID="...". Turning the double quotes into single
                // quotes makes the text after '=' a WQL string literal whose backslashes are
                // already doubled, so it can go straight into the PnP query.
                string temp = @"'";
                Dependent = Dependent.Replace("\"", temp);
                String[] Buf = Dependent.Split('=');
                Dependent = Buf[1];

                //Retrieve the Associated PnP Entity

                String Devicequery = "Select * From Win32_PnPEntity Where DeviceID =" + Dependent;
                ManagementObjectSearcher DevicequeryOBJ = new ManagementObjectSearcher(Devicequery);

                foreach (ManagementObject Dev in DevicequeryOBJ.Get())
                {
                    if (Dev.GetPropertyValue("DeviceID").ToString().Contains(@"USB\VID_" + VID + @"&PID_" + PID +@"\"))
                    {
                        EnjoyEventArgs enjoyEventArgsLocal = new EnjoyEventArgs();
                        string sTemp = Dev["DeviceID"].ToString();
                        string[] tempLocal = sTemp.Split('\\');

                        enjoyEventArgsLocal.DeviceVID = tempLocal[1].Split('&')[0].Substring(4);
                        enjoyEventArgsLocal.DevicePID = tempLocal[1].Split('&')[1].Substring(4);
                        enjoyEventArgsLocal.DeviceInstanceID = "hid://" + tempLocal[2].Trim('{', '}');
                        enjoyEventArgsLocal.DeviceInstancePath = sTemp;

                        enjoyEventArgs.Add(enjoyEventArgsLocal);
                    }
                }
            }

            return enjoyEventArgs;
        }
        #endregion Public Methods

        #region Library Methods
        /// <summary>
        /// To Create a Device in Memory
        /// </summary>
        /// <param name="typeName">RF21xDeviceType</param>
        /// <returns>Device in Memory</returns>
        [STAThread]
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public IntPtr CreateDevice(string typeName)
        {
            // With HandleProcessCorruptedStateExceptions, an access violation inside the native
            // call reaches the catch below, which logs it and returns IntPtr.Zero instead of
            // ending the process.
            try
            {
                IntPtr retPtr = IntPtr.Zero;

                int deviceType = 0;

                // Names are matched exactly and with case. Any other name, including "rf215",
                // leaves code 0, which is still passed to the native call.
                if (typeName.Equals("rf217"))
                {
                    deviceType = 1;
                }
                else if (typeName.Equals("rf218"))
                {
                    deviceType = 2;
                }
                else if (typeName.Equals("rf219"))
                {
                    deviceType = 3;
                }

                // Each method creates its own rf21xAPISimple; only the IntPtr handles carry a
                // device from one call to the next.
                rf21xAPISimple comLocal = new rf21xAPISimple();

                retPtr = comLocal.rf21x_CreateDevice(deviceType);

                return retPtr;
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }

            return IntPtr.Zero;
        }

        /// <summary>
        /// To Clear Rf21x Device Message Single Buffer
        /// </summary>
        /// <returns>None</returns>
        public void ClearMessageBuffer()
        {
            try
            {
                // Runs against every registered base without taking the dictionary lock. Start and
                // end are always logged, even after an exception.
                CreateLogFileAlongMessages(string.Format("Start  in {0}.{1} ", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name));

                rf21xAPISimple comLocal = new rf21xAPISimple();

                foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                {
                    if (dh.rf21xDevice != IntPtr.Zero)
                    {
                        comLocal.rf21x_ClearMessageBuffer(dh.rf21xDevice);
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            CreateLogFileAlongMessages(string.Format("End  in {0}.{1} ", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name));
        }

        /// <summary>
        /// To Destroy Rf21x Device from Memory
        /// </summary>
        /// <param name="rf21x">DeviceHandler</param>
        /// <returns>None</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        [STAThread]
        public void DestroyDevice(IntPtr rf21x)
        {
            try
            {
                // The caller must not use the handle afterwards. DisconnectSingleBaseByForce
                // removes the dictionary entry after destroying it.
                rf21xAPISimple comLocal = new rf21xAPISimple();
                comLocal.rf21x_DestoryDevice(rf21x);

            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
        }

        /// <summary>
        /// To retrieve Rf21x Device Base Serial Number
        /// </summary>
        /// <param name="index">Device Index</param>
        /// <param name="buffer">Buffer</param>
        /// <param name="maxLength">Length of Serial Number</param>
        /// <returns>Serial Number</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public int GetHidSerialNumber(int index, StringBuilder buffer, int maxLength)
        {
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();
                string strBuffer = string.Empty;

                // The native call fills strBuffer by reference. The caller's StringBuilder is then
                // emptied and refilled, so the same builder can be reused across calls, as
                // connect() does.
                int retCode = comLocal.rf21x_GetHidSerialNumber(index, ref strBuffer, maxLength);

                buffer.Remove(0, buffer.Length);
                buffer.Insert(0, strBuffer);

                // The native return code is passed through. connect() reads 1 as "a base exists at
                // this index", and 0, also returned on any exception, ends its scan.
                return retCode;

            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }

            return 0;
        }

        /// <summary>
        /// To connect Rf21x Device
        /// </summary>
        /// <param name="typeName">RF21xDeviceType</param>
        /// <param name="port">Port</param>
        /// <param name="minId">Minimum Keypad Number</param>
        /// <param name="maxId">Maximum Keypad Number</param>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool connect(string typeName, string port, int minId, int maxId)
        {
            bool isConnected = true;
            try
            {
                IntPtr rf21xDevice = IntPtr.Zero;
                DeviceHanlder dh = null;

                // The whole lookup, open and registration runs under the dictionary lock, so
                // concurrent connects on the same port cannot add it twice.
                lock (dictDeviceHandlers)
                {
                    if (dictDeviceHandlers.TryGetValue(port, out dh))
                    {
                        // A port that is still registered, for example after DisconnectSingleBase
                        // closed it, reuses its existing handle instead of creating a new device.
                        rf21xDevice = dh.rf21xDevice;
                    }
                    else
                    {
                        rf21xDevice = CreateDevice(typeName);
                    }

                    rf21xAPISimple comLocal = new rf21xAPISimple();


                    string chBuff = string.Empty;

                    if (rf21xDevice == IntPtr.Zero)
                    {
                        isConnected = false;
                    }
                    else
                    {
                        int retCode = 1;
                        // The native open returns 0 on failure. minId and maxId are the keypad ID
                        // range passed to the device.
                        retCode = comLocal.rf21x_Open(rf21xDevice, port, minId, maxId);
                        if (retCode == 0)
                        {
                            isConnected = false;
                        }
                        else
                        {
                            // First successful open on this port. The last argument 1 is stored as
                            // defDeviceSerialNumber and 0 as modDeviceSerialNumber, and
                            // port.Length is passed as the buffer length.
                            if (dh == null)
                            {
                                dh = new DeviceHanlder();
                                dh.port = port;

                                //Read Default Device Serial Number
                                comLocal.rf21x_ReadDeviceSerialNumber(rf21xDevice, port, ref chBuff, port.Length, 1);
                                dh.defDeviceSerialNumber = chBuff;
                                chBuff = string.Empty;

                                //Read Modified Device Serial Number
                                comLocal.rf21x_ReadDeviceSerialNumber(rf21xDevice, port, ref chBuff, port.Length, 0);
                                dh.modDeviceSerialNumber = chBuff;
                                dh.isQuizStart = false;
                                dh.rf21xDevice = rf21xDevice;

                                dh.isConnected = true;
                                dictDeviceHandlers.Add(port, dh);
                            }
                            else
                            {
                                //Read Device Serial Number
                                comLocal.rf21x_ReadDeviceSerialNumber(rf21xDevice, port, ref chBuff, port.Length, 1);
                                dh.modDeviceSerialNumber = chBuff;
                                chBuff = string.Empty;

                                //Read Modified Device Serial Number
                                comLocal.rf21x_ReadDeviceSerialNumber(rf21xDevice, port, ref chBuff, port.Length, 0);
                                dh.modDeviceSerialNumber = chBuff;
                                dh.isQuizStart = false;

                                dh.isConnected = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name,
                    ex.Message, ex.StackTrace));
            }

            return isConnected;
        }

        /// <summary>
        /// To connect direct Rf21x Device
        /// </summary>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool connect()
        {
            try
            {
                int index = 0;
                var buffer = new System.Text.StringBuilder("");
                int maxLength = 100;

                while (GetHidSerialNumber(index, buffer, maxLength) == 1)
                {
                    connect("rf219","hid://" + buffer.ToString(), 0, 400);
                    index++;
                }

                return true;
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            return false;
        }

        /// <summary>
        /// To start Rf21x Device Quiz
        /// </summary>
        /// <param name="quizType">RF2xQuizType</param>
        /// <param name="param1">Parameter 1</param>
        /// <param name="param2">Parameter 2</param>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool StartQuiz(string quizType, int param1, int param2)
        {
            bool isTrue = false;
            try
            {
                // The response clock restarts even when no base starts the quiz.
                responseKeyTimeStpWtch.Reset();
                responseKeyTimeStpWtch.Start();

                rf21xAPISimple comLocal = new rf21xAPISimple();

                foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                {

                    // Enum.IsDefined on a string requires an exact, case-sensitive member name.
                    // Clearing isModified lets each base accept an answer again under
                    // non-modifiable modes.
                    if (dh.rf21xDevice != IntPtr.Zero && Enum.IsDefined(typeof(RF21xQuizType), quizType))
                    {
                        dh.isModified = false;

                        // For QT_Number and Qt_JudgeOrVote on a base whose default serial starts
                        // with "900", the quiz is started as QT_Single with param2 forced to 0.
                        // Every other base and quiz type gets the parsed ordinal with both
                        // parameters.
                        if (quizType.Equals(RF21xQuizType.QT_Number.ToString(), StringComparison.CurrentCultureIgnoreCase)
                            || quizType.Equals(RF21xQuizType.Qt_JudgeOrVote.ToString(), StringComparison.CurrentCultureIgnoreCase))
                        {
                            if (IsRF2110Device(dh.defDeviceSerialNumber))
                            {
                                if (comLocal.rf21x_StartQuiz(dh.rf21xDevice, (int)RF21xQuizType.QT_Single, param1, 0) == 1)
                                {
                                    isTrue = true;
                                }
                            }
                            else if (comLocal.rf21x_StartQuiz(dh.rf21xDevice, (int)Enum.Parse(typeof(RF21xQuizType), quizType), param1, param2) == 1)
                            {
                                isTrue = true;
                            }
                        }
                        else if (comLocal.rf21x_StartQuiz(dh.rf21xDevice, (int)Enum.Parse(typeof(RF21xQuizType), quizType), param1, param2) == 1)
                        {
                            isTrue = true;
                        }

                    }
                }
                // True when at least one base accepted the start. A serial shorter than three
                // characters throws inside IsRF2110Device, and the bases after it are then not
                // started.
                return isTrue;
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }

            return isTrue;
        }

        /// <summary>
        /// To start Rf21x Quiz
        /// </summary>
        /// <param name="quizType">RF2xQuizType</param>
        /// <param name="buffer">Quiz Buffer</param>
        /// <returns>1 or 0</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public int StartQuizDirectly(string quizType, IntPtr buffer)
        {
            int isTrue = 0;
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();

                responseKeyTimeStpWtch.Reset();
                responseKeyTimeStpWtch.Start();

                foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                {

                    if (dh.rf21xDevice != IntPtr.Zero && Enum.IsDefined(typeof(RF21xQuizType), quizType))
                    {
                        dh.isModified = false;
                        // The native return value is ignored. The result is 1 when any base with a
                        // handle was sent the quiz, otherwise 0.
                        comLocal.rf21x_StartQuizDirectly(dh.rf21xDevice, (int)Enum.Parse(typeof(RF21xQuizType), quizType), buffer);

                        isTrue = 1;
                    }
                }
                return isTrue;
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }

            return isTrue;
        }

        /// <summary>
        /// To set Rf21x Device Keypad ID
        /// </summary>
        /// <param name="port">Port</param>
        /// <param name="keypadID">KeypadId</param>
        /// <returns>Result Code</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public int SetKeypadId(string port, int keypadID)
        {
            try
            {
                DeviceHanlder dh = null;

                rf21xAPISimple comLocal = new rf21xAPISimple();

                // An unknown port returns 0 without calling the device. A known port passes its
                // handle to the native call even if that handle is zero.
                if (dictDeviceHandlers.TryGetValue(port, out dh))
                {
                    return comLocal.rf21x_SetKeypadId(dh.rf21xDevice, keypadID);
                }
                else
                {
                    return 0;
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            return 0;
        }

        /// <summary>
        /// To read Rf21x Device Serial Number
        /// </summary>
        /// <param name="port">Port</param>
        /// <param name="sn"> Serial Number</param>
        /// <param name="isDefault">True or False</param>
        /// <returns>True or False</returns>
        public bool ReadDeviceSerialNumber(string port, ref string sn, bool isDefault)
        {
            // Returns the values cached by connect or WriteDeviceSerialNumber without talking to
            // the device. For an unknown port, sn is left unchanged and the result is false.
            DeviceHanlder dh = null;
            if (dictDeviceHandlers.TryGetValue(port, out dh))
            {
                if (isDefault)
                {
                    sn = dh.defDeviceSerialNumber;
                }
                else
                {
                    sn = dh.modDeviceSerialNumber;
                }

                return true;
            }
            return false;
        }

        /// <summary>
        /// To write Rf21x Device Serial Number
        /// </summary>
        /// <param name="port">Port</param>
        /// <param name="sn">Serial Number</param>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool WriteDeviceSerialNumber(string port, string sn)
        {
            try
            {
                DeviceHanlder dh = null;

                rf21xAPISimple comLocal = new rf21xAPISimple();

                if (dictDeviceHandlers.TryGetValue(port, out dh))
                {
                    // The cache is updated only when the native write reports success, so
                    // ReadDeviceSerialNumber stays in step with the device.
                    if (comLocal.rf21x_WriteDeviceSerialNumber(dh.rf21xDevice, port, sn))
                    {
                        dh.modDeviceSerialNumber = sn;
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            return false;
        }

        /// <summary>
        /// To reset Rf21x Device Serial Number
        /// </summary>
        /// <param name="port">Port</param>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool ResetDeviceSerialNumber(string port)
        {
            try
            {
                DeviceHanlder dh = null;

                rf21xAPISimple comLocal = new rf21xAPISimple();

                if (dictDeviceHandlers.TryGetValue(port, out dh))
                {
                    // The cached modDeviceSerialNumber is not changed here, so
                    // ReadDeviceSerialNumber(port, ref sn, false) returns the old value until
                    // connect runs again.
                    if (comLocal.rf21x_ResetDeviceSerialNumber(dh.rf21xDevice, port))
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            return false;
        }

        /// <summary>
        /// To stop Rf21x Device Quiz
        /// </summary>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool StopQuiz()
        {
            bool isTrue = false;
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();

                // The stopwatch is stopped but not reset, so ElapsedMilliseconds keeps the final
                // value until the next StartQuiz.
                responseKeyTimeStpWtch.Stop();

                foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                {
                    if (dh.rf21xDevice != IntPtr.Zero)
                    {
                        if (comLocal.rf21x_StopQuiz(dh.rf21xDevice) == 1)
                        {
                            isTrue = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
            return isTrue;
        }

        /// <summary>
        /// To Disconnect Rf21x Device Base
        /// </summary>
        /// <param name="portAddress">Port</param>
        /// <returns>True or False</returns>
        [STAThread]
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool DisconnectSingleBaseByForce(string portAddress)
        {

            // Destroys the handle and message buffer without stopping the quiz or closing the
            // port, then removes the entry, so a later connect on this port creates a new device.
            // Entries with a zero handle are left in place.
            bool isDestory = false;
            try
            {
                DeviceHanlder selectedDevice = null;
                lock (dictDeviceHandlers)
                {
                    if (dictDeviceHandlers.TryGetValue(portAddress, out selectedDevice))
                    {
                        if (selectedDevice.rf21xDevice != IntPtr.Zero)
                        {
                            // Cleared before destroying the handle. A polling thread still holds
                            // this handler and only calls GetMessage while isConnected is true.
                            // DestroyDevice logs its own errors, so the result is true even if the
                            // native destroy failed.
                            selectedDevice.isConnected = false;
                            isDestory = true;
                            DestroyDevice(selectedDevice.rf21xDevice);
                            if (selectedDevice.message != IntPtr.Zero)
                            {
                                DestroyMessageBuffer(selectedDevice.message);
                            }

                            dictDeviceHandlers.Remove(portAddress);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
                return false;
            }

            return isDestory;
        }

        /// <summary>
        /// To Disconnect Rf21x Device Base 
        /// </summary>
        /// <param name="portAddress">Port</param>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool DisconnectSingleBase(string portAddress)
        {

            bool isDisconnect = false;
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();
                DeviceHanlder selectedDevice = null;
                lock (dictDeviceHandlers)
                {

                    if (dictDeviceHandlers.TryGetValue(portAddress, out selectedDevice))
                    {
                        // Close is tried only after StopQuiz returns 1. The entry and its handle
                        // stay in the dictionary, so connect on the same port reopens this handle.
                        // Clearing isConnected pauses polling for this base without ending its
                        // thread.
                        if (selectedDevice.rf21xDevice != IntPtr.Zero && comLocal.rf21x_StopQuiz(selectedDevice.rf21xDevice) == 1 && comLocal.rf21x_Close(selectedDevice.rf21xDevice) == 1)
                        {
                            selectedDevice.isConnected = false;
                            isDisconnect = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
                return false;
            }

            return isDisconnect;
        }

        /// <summary>
        /// To Disconnect all Rf21x Device Base
        /// </summary>
        /// <returns> True or False </returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool Disconnect()
        {

            bool isDisconnect = false;
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();

                // Stops the quiz on all bases first, outside the lock.
                StopQuiz();

                lock (dictDeviceHandlers)
                {
                    foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                    {
                        if (dh.rf21xDevice != IntPtr.Zero)
                        {
                            // A base's handle and buffer are destroyed only when its close returns
                            // 1.
                            if (comLocal.rf21x_Close(dh.rf21xDevice) == 1)
                            {
                                DestroyDevice(dh.rf21xDevice);
                                DestroyMessageBuffer(dh.message);

                                isDisconnect = true;
                            }
                        }
                    }
                }
                // Once at least one base closed, the whole dictionary is cleared, including
                // entries whose close failed. If none closed, every entry is kept.
                if (isDisconnect)
                {
                    dictDeviceHandlers.Clear();
                }
            }

            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
                return false;
            }
            return isDisconnect;
        }

        /// <summary>
        /// To create Rf21x Device Message Buffer
        /// </summary>
        /// <returns>True or False</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public bool CreateMessageBuffer()
        {
            bool isMessageBuffered = false;
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();

                lock (dictDeviceHandlers)
                {
                    foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                    {
                        if (dh.rf21xDevice != IntPtr.Zero)
                        {
                            // Creates a buffer only for handlers without one, so repeated calls do
                            // not replace existing buffers. The result is true when at least one
                            // handler with a handle has a buffer.
                            if (dh.message == IntPtr.Zero)
                            {
                                dh.message = comLocal.rf21x_CreateMessageBuffer();
                            }
                            if (dh.message != IntPtr.Zero)
                            {
                                isMessageBuffered = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
                return false;
            }
            return isMessageBuffered;
        }

        /// <summary>
        /// To Destroy all Rf21x Device Message Buffer
        /// </summary>
        /// <returns>None</returns>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public void DestoryAllMessageBuffer()
        {
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();

                lock (dictDeviceHandlers)
                {
                    foreach (DeviceHanlder dh in dictDeviceHandlers.Values)
                    {
                        if (dh.rf21xDevice != IntPtr.Zero)
                        {
                            // dh.message keeps its old value afterwards, so CreateMessageBuffer
                            // sees the buffer as present and does not make a new one.
                            comLocal.rf21x_DestoryMessageBuffer(dh.message);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
        }

        /// <summary>
        /// To Destroy Rf21x Device Message
        /// </summary>
        /// <param name="messagePointer">Device Pointer</param>
        /// <returns>None</returns>
        [STAThread]
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public void DestroyMessageBuffer(IntPtr messagePointer)
        {
            try
            {
                rf21xAPISimple comLocal = new rf21xAPISimple();
                comLocal.rf21x_DestoryMessageBuffer(messagePointer);
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception  in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name,MethodBase.GetCurrentMethod().Name, 
                    ex.Message, ex.StackTrace));
            }
        }

        /// <summary>
        /// To Start Rf21x Device ThreadTask
        /// </summary>
        /// <returns>None</returns>
        [STAThread]
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public void ThreadTask()
        {
            // Starts one polling thread per handler registered at the time of the call; bases
            // connected later get no thread. It then blocks the caller until every thread has
            // exited, which happens when isPollingStopped is set.
            List<Thread> threadList = new List<Thread>();
            Thread t;
            try
            {
                CreateLogFileAlongMessages(string.Format("Start In {0} .{1} is Polling Stopped = {2}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, isPollingStopped.ToString()));

                #region "Iterting over Dictionary"
                lock (dictDeviceHandlers)
                {
                    foreach (DeviceHanlder deviceHandler in dictDeviceHandlers.Values)
                    {
                        // Since C# 5 the foreach variable is fresh on each iteration, so each
                        // lambda captures its own handler.
                        t = new Thread(() =>
                        {

                            ExecuteGetMessage(deviceHandler);
                        });
                        // Background threads do not keep the process alive if the caller exits
                        // without stopping polling.
                        t.IsBackground = true;
                        // Each poller runs in a single-threaded apartment.
                        t.SetApartmentState(ApartmentState.STA);
                        t.Start();
                        threadList.Add(t);
                    }
                }
                #endregion "Iterting over Dictionary"

                while (true)
                {
                    // With no handlers, no thread is alive and the wait ends at once.
                    if (!threadList.Any(x => x.IsAlive))
                        break;

                    // Checks every 100 ms whether all pollers have finished.
                    Thread.Sleep(100);
                }
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception - Main Thread - Iterating Dictionary in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name,
                    ex.Message, ex.StackTrace));
            }
            finally
            {
                CreateLogFileAlongMessages(string.Format("Finally in {0}.{1}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name));
            }

        }

        /// <summary>
        /// To Start Rf21x Device Receiving Message
        /// </summary>
        /// <returns>None</returns>
        [STAThread]
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        public void ExecuteGetMessage(DeviceHanlder deviceHandler)
        {
            DeviceHanlder selectedDevice = null;
            try
            {
                #region "start for re submit"

                // Every polling thread runs this, so with two bases the stored answers are raised
                // twice.
                if (startMode == Enums.StartMode.Resubmit)
                {
                    foreach (EnjoyMessageEventArgs resubmitEArgs in lstReSubmitMessages)
                    {
                        EnjoyKeyStatusEventLitner(resubmitEArgs);
                    }
                }
                else
                {
                    // Each thread replaces the shared list, so answers kept from earlier quizzes
                    // are discarded.
                    lstReSubmitMessages = new List<EnjoyMessageEventArgs>();
                }
                #endregion

                rf21xAPISimple comLocal = new rf21xAPISimple();

                // Only isPollingStopped ends this loop. Exceptions from a poll are logged and
                // polling continues.
                while (true)
                {
                    try
                    {
                        try
                        {
                            #region "get the message"
                            if (isPollingStopped)
                            {
                                CreateLogFileAlongMessages(string.Format("Stop polling In {0} .{1} is Polling Stopped = {2}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, isPollingStopped.ToString()));
                                break;
                            }
                            else
                            {

                                // A handler without a handle or buffer is logged on every pass and
                                // never polled.
                                if (deviceHandler.rf21xDevice == IntPtr.Zero || deviceHandler.message == IntPtr.Zero)
                                {
                                    CreateLogFileAlongMessages(MethodBase.GetCurrentMethod().DeclaringType.Name + "." + MethodBase.GetCurrentMethod().Name + " - Before Vote  Message Location Rf21xDevice location " + deviceHandler.rf21xDevice.ToString() + " Message Location " + deviceHandler.message.ToString());
                                }
                                else if (deviceHandler.isConnected && comLocal.rf21x_GetMessage(deviceHandler.rf21xDevice, ref deviceHandler.message) == 1)
                                {
                                    if (deviceHandler.rf21xDevice == IntPtr.Zero || deviceHandler.message == IntPtr.Zero)
                                    {
                                        CreateLogFileAlongMessages(MethodBase.GetCurrentMethod().DeclaringType.Name + "." + MethodBase.GetCurrentMethod().Name + " - After Vote Received Message Location Rf21xDevice location " + deviceHandler.rf21xDevice.ToString() + " Message Location " + deviceHandler.message.ToString());
                                    }
                                    else
                                    {
                                        selectedDevice = deviceHandler;
                                        ProcessMessage(selectedDevice, deviceHandler.port, deviceHandler.message, comLocal);
                                    }
                                }
                            }
                            #endregion
                        }
                        catch (ThreadAbortException ex)
                        {
                            CreateLogFileAlongMessages(string.Format("Normal_Exception 1 in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
                        }
                        catch (Exception ex)
                        {
                            CreateLogFileAlongMessages(string.Format("Exception 1 in Iterating Dictionary in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name + " Rf21xDevice location " + deviceHandler.rf21xDevice.ToString() + " Message Location " + deviceHandler.message.ToString(), MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
                        }
                        #region"stop polling based on flag"
                        if (isPollingStopped)
                        {
                            CreateLogFileAlongMessages(string.Format("Stop polling In {0} .{1} is Polling Stopped = {2}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, isPollingStopped.ToString()));
                            break;
                        }
                        #endregion
                    }
                    catch (ThreadAbortException ex)
                    {
                        CreateLogFileAlongMessages(string.Format("Normal_Exception 2 in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
                    }
                    catch (Exception ex)
                    {
                        CreateLogFileAlongMessages(string.Format("Exception 2 in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
                    }

                }
            }
            catch (ThreadAbortException ex)
            {
                CreateLogFileAlongMessages(string.Format("Normal_Exception 3 in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
            }
            catch (Exception ex)
            {
                CreateLogFileAlongMessages(string.Format("Exception 4 in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
            }
        }

        /// <summary>
        /// Decodes one message from the native buffer into EnjoyMessageEventArgs and decides
        /// whether to publish it. SetId messages always go out. Other messages are checked by
        /// questionType; an accepted one replaces that keypad's entry in the resubmit list and
        /// raises EnjoyKeyStatus. In non-modifiable modes isModified sits on the base, so the first
        /// accepted answer on a base blocks every later message from it until a quiz start clears
        /// the flag.
        /// </summary>
        void ProcessMessage(DeviceHanlder selectedDevice, string localHIDSN, IntPtr localMessage, rf21xAPISimple comLocal)
        {
            try
            {

                CreateLogFileAlongMessages(string.Format("Start  in {0}.{1} ", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name));

                if (selectedDevice.rf21xDevice != IntPtr.Zero || localMessage != IntPtr.Zero)
                {
                    #region "Process the message"

                    EnjoyMessageEventArgs objEvMessage = new EnjoyMessageEventArgs();
                    objEvMessage.MessageType = (Enums.RF21xMessageType)comLocal.rf21x_GetMessageType(localMessage);
                    objEvMessage.KeypadId = comLocal.rf21x_GetKeypadId(localMessage);
                    objEvMessage.QuizType = comLocal.rf21x_GetQuizType(localMessage);
                    objEvMessage.HIDSN = localHIDSN;
                    // PtrToStringAnsi returns null for a zero pointer. The Length or index checks
                    // below then throw, and the message is logged and dropped.
                    objEvMessage.Data = Marshal.PtrToStringAnsi(comLocal.rf21x_GetData(localMessage));

                    // Integer division gives whole seconds since the quiz started; 2999 ms gives
                    // 2.
                    objEvMessage.KeyTime = responseKeyTimeStpWtch.ElapsedMilliseconds / 1000;

                    #region"Setting id"
                    // ID-setting messages skip validation and are not stored for resubmission.
                    if (objEvMessage.MessageType == Enums.RF21xMessageType.MT_SetId)
                    {
                        EnjoyKeyStatusEventLitner(objEvMessage);
                        return;
                    }
                    #endregion

                    #region "Validating the message"
                    switch (questionType)
                    {
                        #region "choice"
                        case Enums.QuestionType.Choices:

                            #region "Option Validation"
                            // LessEnabled value 0 accepts answers of up to OptionalN characters.
                            // Any other value requires exactly OptionalN.
                            if ((int)choices.LessEnabled == 0)
                            {
                                #region less count

                                // An empty string passes this length test, fails to parse, and
                                // Data[0] then throws, so the message is dropped.
                                if (objEvMessage.Data.Length <= choices.OptionalN)
                                {
                                    int tempValue = -1;
                                    // Letter keys fail to parse and keep -1.
                                    if (!Int32.TryParse(objEvMessage.Data, out tempValue)) tempValue = -1;
                                    if (tempValue == -1)
                                    {
                                        // Only the first character counts: 'A' (65) gives 1 and
                                        // 'C' gives 3, so "AC" becomes "1". A lower-case 'a' (97)
                                        // gives 33.
                                        objEvMessage.Data = (objEvMessage.Data[0] - 64).ToString();
                                        tempValue = Convert.ToInt32(objEvMessage.Data);
                                    }

                                    //only in range numbers are accepted
                                    if (CheckNumberDigitsWithNoRepeating(tempValue, choices.Options) && CheckNumberDigits(tempValue, choices.Options))
                                    {

                                        // Modifiable mode publishes every valid message, and the
                                        // resubmit list keeps each keypad's latest one.
                                        if (choices.ModifyMode == Enums.ModifyMode.Modifiable)
                                        {
                                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                            lstReSubmitMessages.Add(objEvMessage);
                                            EnjoyKeyStatusEventLitner(objEvMessage);
                                        }
                                        else
                                        {
                                            if (selectedDevice.isModified == false)
                                            {
                                                selectedDevice.isModified = true;
                                                lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                                lstReSubmitMessages.Add(objEvMessage);
                                                EnjoyKeyStatusEventLitner(objEvMessage);
                                            }
                                        }

                                    }
                                }
                                #endregion
                            }
                            else
                            {
                                #region exact count
                                // Same decoding and digit checks as the less-count branch, but the
                                // length must equal OptionalN exactly.
                                if (objEvMessage.Data.Length == choices.OptionalN)
                                {
                                    int tempValue = -1;
                                    if (!Int32.TryParse(objEvMessage.Data, out tempValue)) tempValue = -1;

                                    if (tempValue == -1)
                                    {
                                        objEvMessage.Data = (objEvMessage.Data[0] - 64).ToString();
                                        tempValue = Convert.ToInt32(objEvMessage.Data);
                                    }

                                    //only in range numbers are accepted
                                    if (CheckNumberDigitsWithNoRepeating(tempValue, choices.Options) && CheckNumberDigits(tempValue, choices.Options))
                                    {

                                        if (choices.ModifyMode == Enums.ModifyMode.Modifiable)
                                        {
                                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                            lstReSubmitMessages.Add(objEvMessage);
                                            EnjoyKeyStatusEventLitner(objEvMessage);
                                        }
                                        else
                                        {
                                            if (selectedDevice.isModified == false)
                                            {
                                                selectedDevice.isModified = true;
                                                lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                                lstReSubmitMessages.Add(objEvMessage);
                                                EnjoyKeyStatusEventLitner(objEvMessage);
                                            }
                                        }
                                    }
                                }

                                #endregion
                            }
                            #endregion
                            break;
                        #endregion choice
                        #region "grade"
                        case Enums.QuestionType.Grade:

                            #region "numerical grade"
                            // Grade messages are accepted only while the static quizType is
                            // QT_Number; otherwise they are all dropped.
                            if (quizType == Enums.RF21xQuizType.QT_Number)
                            {
                                #region "Alphabet check for handler"
                                if (!IsNumeric(objEvMessage.Data, System.Globalization.NumberStyles.Integer))
                                {
                                    // Letters map to their position, as in the Choices case: "B"
                                    // becomes "2".
                                    objEvMessage.Data = (objEvMessage.Data[0] - 64).ToString();
                                }
                                #endregion

                                //Convert the Data String into Integer
                                int iTemp = Convert.ToInt32(objEvMessage.Data);

                                // Key 0 is scored as 10, so it passes only when NumericalGrade is
                                // at least 10. Data still carries "0".
                                if (iTemp == 0)
                                {
                                    iTemp = 10;
                                }

                                // The range is inclusive, from 0 to NumericalGrade.
                                if (iTemp >= 0 && iTemp <= grade.NumericalGrade)
                                {
                                    if (grade.ModifyMode == Enums.ModifyMode.Modifiable)
                                    {
                                        lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                        lstReSubmitMessages.Add(objEvMessage);
                                        EnjoyKeyStatusEventLitner(objEvMessage);
                                    }
                                    else
                                    {
                                        if (selectedDevice.isModified == false)
                                        {
                                            selectedDevice.isModified = true;
                                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                            lstReSubmitMessages.Add(objEvMessage);
                                            EnjoyKeyStatusEventLitner(objEvMessage);
                                        }
                                    }
                                }
                            }
                            #endregion
                            break;
                        #endregion
                        #region seq
                        #region"sequence"
                        case Enums.QuestionType.Sequence:

                            // Length, uniqueness and digit-range checks follow
                            // sequence.LessEnabled; see isValidSequenceMessage.
                            if (isValidSequenceMessage(objEvMessage.Data))
                            {
                                if (sequence.ModifyMode == Enums.ModifyMode.Modifiable)
                                {
                                    lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                    lstReSubmitMessages.Add(objEvMessage);
                                    EnjoyKeyStatusEventLitner(objEvMessage);
                                }
                                else
                                {
                                    if (selectedDevice.isModified == false)
                                    {
                                        selectedDevice.isModified = true;
                                        lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                        lstReSubmitMessages.Add(objEvMessage);
                                        EnjoyKeyStatusEventLitner(objEvMessage);
                                    }
                                }
                            }
                            break;
                        #endregion
                        #endregion
                        #region "number"
                        #region "number"
                        case Enums.QuestionType.Number:

                            // As with Grade, only QT_Number quizzes are checked. Letters become
                            // positions, and the value must fall in Min..Max inclusive. A value
                            // too large for Int32 throws and the message is dropped.
                            if (quizType == Enums.RF21xQuizType.QT_Number)
                            {
                                if (!IsNumeric(objEvMessage.Data, System.Globalization.NumberStyles.Integer))
                                {
                                    objEvMessage.Data = (objEvMessage.Data[0] - 64).ToString();
                                }
                                //Convert the Data String into Integer
                                if (Convert.ToInt32(objEvMessage.Data) >= number.Min
                                    && Convert.ToInt32(objEvMessage.Data) <= number.Max)
                                {
                                    if (number.ModifyMode == Enums.ModifyMode.Modifiable)
                                    {
                                        lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                        lstReSubmitMessages.Add(objEvMessage);
                                        EnjoyKeyStatusEventLitner(objEvMessage);
                                    }
                                    else
                                    {
                                        if (selectedDevice.isModified == false)
                                        {
                                            selectedDevice.isModified = true;
                                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                            lstReSubmitMessages.Add(objEvMessage);
                                            EnjoyKeyStatusEventLitner(objEvMessage);
                                        }
                                    }
                                }
                            }
                            #endregion
                            break;
                        #endregion
                        #region "rush"
                        case Enums.QuestionType.RushAnswer:
                            // The first message from a base since the quiz started wins, whatever
                            // it contains. Its Data is replaced with "A".
                            if (selectedDevice.isModified == false)
                            {
                                selectedDevice.isModified = true;
                                objEvMessage.Data = "A";
                                lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                lstReSubmitMessages.Add(objEvMessage);
                                EnjoyKeyStatusEventLitner(objEvMessage);
                            }
                            break;
                        #endregion
                        #region signin
                        case Enums.QuestionType.SignIn:
                            // Only a single "A" or "a" counts, and it is stored as "1". There is
                            // no modify-mode check, so repeats simply overwrite.
                            if (objEvMessage.Data.Length == 1 && objEvMessage.Data.ToUpper() == "A")
                            {
                                objEvMessage.Data = "1";
                                lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                lstReSubmitMessages.Add(objEvMessage);
                                EnjoyKeyStatusEventLitner(objEvMessage);
                            }
                            break;
                        #endregion
                        #region "TrueOrFalse"
                        case Enums.QuestionType.TrueFalse:
                            // No check on the content: any data is accepted.
                            if (trueFalse.ModifyMode == Enums.ModifyMode.Modifiable)
                            {
                                //Always the last keypad data will be saved.
                                lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                lstReSubmitMessages.Add(objEvMessage);
                                EnjoyKeyStatusEventLitner(objEvMessage);
                            }
                            else
                            {
                                if (selectedDevice.isModified == false)
                                {
                                    selectedDevice.isModified = true;
                                    lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                                    lstReSubmitMessages.Add(objEvMessage);
                                    EnjoyKeyStatusEventLitner(objEvMessage);
                                }
                            }

                            break;
                        #endregion

                        #region"Text Message"
                        case Enums.QuestionType.Message:

                            // Empty or null data is ignored.
                            if (string.IsNullOrEmpty(objEvMessage.Data))
                            {
                                break;
                            }
                            //always the last key pressed is saved
                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                            lstReSubmitMessages.Add(objEvMessage);
                            EnjoyKeyStatusEventLitner(objEvMessage);

                            break;
                        #endregion
                        #region"Default With always overwrite"
                        default:
                            lstReSubmitMessages.RemoveAll(x => x.KeypadId == objEvMessage.KeypadId);
                            lstReSubmitMessages.Add(objEvMessage);
                            EnjoyKeyStatusEventLitner(objEvMessage);
                            break;
                            #endregion

                    }
                    #endregion
                    #endregion
                }

            }
            catch (Exception ex)
            {
                // Any failure while decoding or checking, such as a bad number, an empty string or
                // a missing settings object, drops this one message after logging it.
                CreateLogFileAlongMessages(string.Format("Exception in {0}.{1} Message: {2} StackTrace: {3}", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace));
            }
            CreateLogFileAlongMessages(string.Format("End  in {0}.{1} ", MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name));
        }
        #endregion Library Methods

        #region Inner Methods
        /// <summary>
        /// Checking seq has duplicate characteres
        /// </summary>
        /// <param name="str">key press</param>
        /// <returns>boolean</returns>
        private bool isStringWithUniqueChars(string str)
        {
            // The check is case-sensitive, so "aA" is unique, and an empty string counts as
            // unique. Example: "1231" fails at the second '1'.
            bool result = true;
            Dictionary<char, char> duplicates = new Dictionary<char, char>();

            for (int counter = 0; counter < str.Length; counter++)
            {
                if (duplicates.ContainsKey(str[counter]))
                {
                    result = false;
                    break;
                }
                duplicates.Add(str[counter], str[counter]);
            }
            return result;
        }

        private bool isValidInputFormat(string str)
        {
            // Non-numeric input is reduced to its first letter's position, so "CAB" becomes "3".
            // Then the largest digit must not exceed sequence.OptionalN: "3142" with OptionalN 4
            // passes, "3152" fails. A non-digit left in numeric input, such as the '.' in "1.5",
            // makes Convert.ToInt16 throw, and ProcessMessage drops the message.
            int maxValue = 0;
            int iValue = 0;
            if (!IsNumeric(str, System.Globalization.NumberStyles.Any))
            {
                str = (str[0] - 64).ToString();
            }

            for (int counter = 0; counter < str.Length; counter++)
            {
                iValue = Convert.ToInt16(str[counter].ToString());
                if (iValue > maxValue)
                {
                    maxValue = iValue;
                }
            }

            if (maxValue > sequence.OptionalN)
            {
                return false;
            }
            return true;
        }

        private bool isValidSequenceMessage(string data)
        {
            // Length is checked against OptionalCount, while digit values are checked against
            // OptionalN in isValidInputFormat.
            bool sucess = false;

            //1.checking length less or equal with option
            if (data.Length > sequence.OptionalCount)
            {
                return false;
            }

            // LessEnabled value 0 allows shorter, non-repeating input.
            if ((int)sequence.LessEnabled == 0)
            {
                #region Less Count
                //2.check whether the sequence has non repeted characteres.
                if (!isStringWithUniqueChars(data))
                {
                    return false;
                }

                //3. check input format is correct.
                if (!isValidInputFormat(data))
                {
                    return false;
                }

                return true;
                #endregion
            }
            else if (sequence.LessEnabled == Enums.LessEnabled.Disallowed)
            {
                #region exact count

                //2.Check the input has exact number
                if (data.Length != sequence.OptionalCount)
                {
                    return false;
                }

                //3. check the input has non repeated characters
                if (!isStringWithUniqueChars(data))
                {
                    return false;
                }

                //4. check the input format
                if (!isValidInputFormat(data))
                {
                    return false;
                }

                return true;

                #endregion
            }
            else if (sequence.LessEnabled == Enums.LessEnabled.Repeated)
            {
                #region less count with repeat enabled
                //2. check the input format
                if (!isValidInputFormat(data))
                {
                    return false;
                }

                return true;

                #endregion
            }

            // Any other LessEnabled value rejects every message.
            return sucess;
        }

        /// <summary>
        /// Parses as a double with the current culture, so with NumberStyles.Any, group separators
        /// such as "1,2" can count as numeric in some cultures.
        /// </summary>
        public bool IsNumeric(string val, System.Globalization.NumberStyles NumberStyle)
        {
            Double result;
            return Double.TryParse(val, NumberStyle,
                System.Globalization.CultureInfo.CurrentCulture, out result);
        }

        /// <summary>
        /// The do-while checks a value of 0 as one digit 0. Example with paramNum 4: 305 fails on
        /// its last digit 5. Negative values give non-positive remainders and pass when paramNum is
        /// 0 or more.
        /// </summary>
        public bool CheckNumberDigits(int paramVal, int paramNum)
        {
            int valnum = paramVal;
            bool isTrue = true;
            do
            {
                int rem = valnum % 10;
                if (rem > paramNum)
                {
                    return false;
                }
                valnum = valnum / 10;
            } while (valnum != 0);
            return isTrue;
        }

        /// <summary>
        /// Same digit walk as CheckNumberDigits, but also rejects repeats: 101 fails when the
        /// second 1 is seen.
        /// </summary>
        public bool CheckNumberDigitsWithNoRepeating(int paramVal, int paramNum)
        {
            int valnum = paramVal;
            List<string> digitList = new List<string>();
            bool isTrue = true;
            do
            {
                int rem = valnum % 10;
                if (rem > paramNum)
                {
                    return false;
                }
                else
                {
                    if (digitList.Contains(rem.ToString()))
                        return false;
                    else
                        digitList.Add(rem.ToString());
                }
                valnum = valnum / 10;
            } while (valnum != 0);
            return isTrue;
        }

        /// <summary>
        /// 65 is 'A', so every upper-cased character must be at most 'A' + paramNum: paramNum 3
        /// allows letters up through 'D'.
        /// </summary>
        public bool CheckAlphabetInRange(string paramVal, int paramNum)
        {
            string strTemp = paramVal.ToUpper();
            foreach (char c in strTemp)
            {
                if (Convert.ToChar(c) > 65 + paramNum)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Upper-cases first, so "aA" counts as a repeat.
        /// </summary>
        public bool CheckAlphabetInRangeWithNoRepeating(string paramVal, int paramNum)
        {
            string strTemp = paramVal.ToUpper();
            List<char> tempList = new List<char>();
            foreach (char c in strTemp)
            {
                if (Convert.ToChar(c) > 65 + paramNum || tempList.Contains(c))
                {
                    return false;
                }
                tempList.Add(c);
            }
            return true;
        }

        /// <summary>
        /// Compares the first three characters of a base's default serial with "900", ignoring
        /// case. A serial shorter than three characters throws ArgumentOutOfRangeException, which
        /// StartQuiz catches and logs.
        /// </summary>
        private bool IsRF2110Device(string BaseSN)
        {
            if (!BaseSN.Substring(0, 3).Equals("900", StringComparison.CurrentCultureIgnoreCase))
            {
                return false;
            }
            return true;
        }

        #endregion Inner Methods

    }
}
