/*
 * Drives quizzes through rf21x_api_Base against rf21xAPILib. Each test writes a key-press file,
 * points RF21X_KEYPRESS_FILE at it, connects, polls on a thread, collects the EnjoyKeyStatus
 * events and compares the accepted answers with the expected ones. Answers flattens results to
 * "keypad:data" strings, so each case reads as presses in, answers out.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using rf21x_api_csharp;
using Xunit;

// rf21x_api_Base keeps its receivers, question and quiz in static fields: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Rf21x.Tests
{
    /// <summary>
    /// Quizzes run through rf21x_api_Base and the rf21xAPILib stand-in, whose receivers and key
    /// presses come from the file named by RF21X_KEYPRESS_FILE.
    /// </summary>
    public class QuizTests
    {
        private const string Receiver = "hid://0000T1";

        /// <summary>
        /// Connects every receiver in fileText, runs a quiz of the given type until its presses are
        /// read (then calls duringQuiz, if any), stops and disconnects; returns the messages raised.
        /// </summary>
        private static List<EnjoyMessageEventArgs> RunQuiz(string fileText, Enums.QuestionType question, Enums.RF21xQuizType quiz, Action<rf21x_api_Base> duringQuiz = null)
        {
            // The variable is process-wide and rf21xAPISimple rereads the file on each listing,
            // open and quiz start, so it is set before connect().
            string path = Path.GetTempFileName();
            File.WriteAllText(path, fileText);
            Environment.SetEnvironmentVariable("RF21X_KEYPRESS_FILE", path);
            List<EnjoyMessageEventArgs> raised = new List<EnjoyMessageEventArgs>();
            rf21x_api_Base api = new rf21x_api_Base();
            // The handler runs on the polling thread while the test thread reads the list at the
            // end, hence the lock on raised.
            api.EnjoyKeyStatus += (s, e) => { lock (raised) raised.Add(e); };
            try
            {
                Assert.True(api.connect());
                Assert.NotEmpty(rf21x_api_Base.dictDeviceHandlers);
                rf21x_api_Base.questionType = question;
                rf21x_api_Base.quizType = quiz;
                rf21x_api_Base.startMode = Enums.StartMode.StartAfresh;
                Assert.True(api.StartQuiz(quiz.ToString(), 0, 0));
                Assert.True(api.CreateMessageBuffer());
                api.isPollingStopped = false;
                Thread polling = new Thread(api.ThreadTask);
                polling.Start();
                // 700 ms gives the poller time to read every queued press; rf21xAPISimple waits up
                // to 50 ms on each empty poll.
                Thread.Sleep(700);
                if (duringQuiz != null)
                {
                    duringQuiz(api);
                    Thread.Sleep(300);
                }
                api.isPollingStopped = true;
                polling.Join();
                Assert.True(api.StopQuiz());
            }
            finally
            {
                api.Disconnect();
                File.Delete(path);
            }
            lock (raised) return raised.ToList();
        }

        /// <summary>Presses "keypad:keys|..." on one receiver; the answers raised, in the same form.</summary>
        private static string Answers(Enums.QuestionType question, Enums.RF21xQuizType quiz, string presses)
        {
            string file = "receiver " + Receiver + "\n" + string.Concat(presses.Split('|')
                .Select(p => "press " + Receiver + " " + p.Replace(':', ' ') + "\n"));
            return string.Join("|", RunQuiz(file, question, quiz).Select(e => e.KeypadId + ":" + e.Data));
        }

        [Fact]
        public void Choice_MapsLettersToOptionNumbers_AndDropsOutOfRangeOrTooLong()
        {
            rf21x_api_Base.choices = new Choice { Options = 4, OptionalN = 1 };
            // Expected: B becomes option 2, F is past the four options, 3 stays 3, and 12 is two
            // choices where OptionalN is 1.
            Assert.Equal("1:2|3:3", Answers(Enums.QuestionType.Choices, Enums.RF21xQuizType.QT_Single, "1:B|2:F|3:3|4:12"));

            // Exactly OptionalN distinct options, each within range.
            rf21x_api_Base.choices = new Choice { Options = 4, OptionalN = 2, LessEnabled = Enums.LessEnabled.Disallowed };
            // Expected: only 13 passes; 1 is too few, 11 repeats and 5 is past Options.
            Assert.Equal("1:13", Answers(Enums.QuestionType.Choices, Enums.RF21xQuizType.QT_Multiple, "1:13|2:1|3:11|4:15"));
        }

        [Fact]
        public void Grade_AcceptsUpToNumericalGrade_LettersAsNumbers_ZeroAsTen()
        {
            rf21x_api_Base.grade = new Grade { NumericalGrade = 5 };
            // Expected: C counts as 3 and 0 as 10, so with NumericalGrade 5 only 3 and C pass,
            // both recorded as 3.
            Assert.Equal("1:3|3:3", Answers(Enums.QuestionType.Grade, Enums.RF21xQuizType.QT_Number, "1:3|2:7|3:C|4:0"));
        }

        [Fact]
        public void Number_AcceptsOnlyMinToMax()
        {
            rf21x_api_Base.number = new Number { Min = 2, Max = 20 };
            Assert.Equal("1:5|4:20", Answers(Enums.QuestionType.Number, Enums.RF21xQuizType.QT_Number, "1:5|2:1|3:21|4:20"));
        }

        [Theory]
        [InlineData(Enums.LessEnabled.Allowed, "1:312|2:3121|3:33|4:35|5:42", "1:312|5:42")]
        [InlineData(Enums.LessEnabled.Disallowed, "1:21|2:213|3:113|4:215", "2:213")]
        [InlineData(Enums.LessEnabled.Repeated, "1:33|2:5|3:4112", "1:33")]
        public void Sequence_ChecksLengthRepeatsAndRange(Enums.LessEnabled lessEnabled, string presses, string accepted)
        {
            // With OptionalCount 3 and OptionalN 4, Allowed keeps shorter answers but not repeats,
            // Disallowed needs exactly three, and Repeated also lets a key repeat. Every case
            // drops keys above 4 and answers longer than three.
            rf21x_api_Base.sequence = new Sequence { OptionalCount = 3, OptionalN = 4, LessEnabled = lessEnabled };
            Assert.Equal(accepted, Answers(Enums.QuestionType.Sequence, Enums.RF21xQuizType.QT_Sort, presses));
        }

        [Fact]
        public void TrueFalse_NotModifiable_KeepsTheFirstAnswer()
        {
            rf21x_api_Base.trueFalse = new TrueFalse { ModifyMode = Enums.ModifyMode.NotModifiable };
            Assert.Equal("1:A", Answers(Enums.QuestionType.TrueFalse, Enums.RF21xQuizType.Qt_JudgeOrVote, "1:A|1:B"));
        }

        [Fact]
        public void RushAnswer_OnlyTheFirstPressCounts_AsA()
        {
            // Keypad 3 pressed first; its C is recorded as A, and keypad 1 gets nothing.
            Assert.Equal("3:A", Answers(Enums.QuestionType.RushAnswer, Enums.RF21xQuizType.QT_Rush, "3:C|1:B"));
        }

        [Fact]
        public void SignIn_AcceptsOnlyA_RecordedAsOne()
        {
            Assert.Equal("1:1|3:1", Answers(Enums.QuestionType.SignIn, Enums.RF21xQuizType.QT_Single, "1:A|2:B|3:a|4:AB"));
        }

        [Fact]
        public void Quiz_EndToEnd_TwoReceivers_FromTheKeyPressFile()
        {
            rf21x_api_Base.number = new Number { Min = 1, Max = 9 };
            string file = string.Join("\n",
                "# keypad 401 is outside the IDs connect() opens (0-400); 12 is above Max; 900... is an RF2110 (started as QT_Single)",
                "receiver hid://AAA1 100000001",
                "receiver hid://BBB2 900000002",
                "press hid://AAA1 1 5",
                "press hid://AAA1 2 12",
                "press hid://BBB2 7 3",
                "press hid://BBB2 401 4");

            // SetKeypadId queues an MT_SetId reply with empty data and the receiver's current quiz
            // type, 4.
            List<EnjoyMessageEventArgs> raised = RunQuiz(file, Enums.QuestionType.Number, Enums.RF21xQuizType.QT_Number,
                api => Assert.Equal(1, api.SetKeypadId("hid://AAA1", 12)));

            // Substring(3) cuts "MT_", and the empty Data leaves two spaces. The ordinal sort
            // fixes the order of messages from two receivers polled together. BBB2 reports 2,
            // while keypad 401 and the 12 never appear.
            Assert.Equal(
                new[] { "SetId hid://AAA1 12  4", "Student hid://AAA1 1 5 4", "Student hid://BBB2 7 3 2" },
                raised.Select(e => string.Join(" ", e.MessageType.ToString().Substring(3), e.HIDSN, e.KeypadId, e.Data, e.QuizType))
                    .OrderBy(m => m, StringComparer.Ordinal));
        }
    }
}
