/*
 * Runs one timed quiz from the command line. It attaches console handlers, connects, and prints
 * every entry of dictDeviceHandlers. It then stores the question settings in rf21x_api_Base's
 * static fields, starts the quiz and a message buffer, and runs api.ThreadTask on a worker thread
 * until the time is up. It exits with 1 when no receiver is found or the start fails, otherwise
 * with 0 after stopping and disconnecting.
 */
using System;
using System.Threading;
using rf21x_api_csharp;

namespace rf21x_example
{
    /// <summary>
    /// Uses the library as a caller would: connects to every RF21x receiver, runs a single-choice
    /// quiz with four options (A to D) for the given seconds (default 3), prints each keypad's valid
    /// answer as it arrives and stops the quiz.
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // int.Parse throws on a non-numeric argument; "10" runs the quiz ten seconds, and no
            // argument runs it three.
            int seconds = args.Length > 0 ? int.Parse(args[0]) : 3;
            rf21x_api_Base api = new rf21x_api_Base();
            api.EnjoyConnectedEvent += (s, e) => Console.WriteLine("Receiver plugged in: " + e.DeviceInstanceID);
            api.EnjoyDisconnectEvent += (s, e) => Console.WriteLine("Receiver removed: " + e.DeviceInstanceID);
            api.EnjoyKeyStatus += (s, e) => Console.WriteLine("ANSWER receiver {0} keypad {1}: {2} ({3} s)", e.HIDSN, e.KeypadId, e.Data, e.KeyTime);

            api.connect();
            if (rf21x_api_Base.dictDeviceHandlers.Count == 0)
            {
                Console.WriteLine("No RF21x receiver found.");
                return 1;
            }
            foreach (DeviceHanlder dh in rf21x_api_Base.dictDeviceHandlers.Values)
            {
                Console.WriteLine("CONNECTED {0} serial {1}", dh.port, dh.defDeviceSerialNumber);
            }

            rf21x_api_Base.questionType = Enums.QuestionType.Choices;
            rf21x_api_Base.quizType = Enums.RF21xQuizType.QT_Single;
            rf21x_api_Base.startMode = Enums.StartMode.StartAfresh;
            rf21x_api_Base.choices = new Choice { Options = 4, OptionalN = 1 };
            // The || short-circuits, so no message buffer is created when StartQuiz fails.
            if (!api.StartQuiz(rf21x_api_Base.RF21xQuizType.QT_Single.ToString(), 4, 1) || !api.CreateMessageBuffer())
            {
                Console.WriteLine("The quiz did not start.");
                return 1;
            }
            Console.WriteLine("QUIZ STARTED: single choice, options A-D, {0} s", seconds);

            api.isPollingStopped = false;
            Thread polling = new Thread(api.ThreadTask);
            polling.IsBackground = true;
            polling.Start();
            Thread.Sleep(seconds * 1000);
            // Set the flag first; Join then blocks until ThreadTask returns, so StopQuiz and
            // Disconnect never run while it still executes.
            api.isPollingStopped = true;
            polling.Join();
            api.StopQuiz();
            Console.WriteLine("QUIZ STOPPED");
            api.Disconnect();
            return 0;
        }
    }
}
