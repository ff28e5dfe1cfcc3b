namespace rf21x_api_csharp
{
    /// <summary>
    /// The enumerations rf21x_api_Base reads. The numbers are those of EnumsSimple in 002 and 004
    /// (EnjoyQuizType, QuestionType, StartMode, ModifyMode, LessEnabled) and of the nested
    /// rf21x_api_Base.RF21xQuizType and RF21xMessageType, so a value converts by number.
    /// </summary>
    public class Enums
    {
        public enum RF21xQuizType
        {
            QT_Unknow = 0,
            QT_Rush = 1,
            QT_Single = 2,
            QT_Multiple = 3,
            QT_Number = 4,
            QT_Text = 5,
            QT_Classify = 6,
            QT_Sort = 7,
            Qt_JudgeOrVote = 8
        }

        public enum RF21xMessageType
        {
            MT_Unknow = 0,
            MT_Teacher = 1,
            MT_Student = 2,
            MT_SetId = 3
        }

        public enum QuestionType
        {
            None = 0,
            SignIn = 1,
            TrueFalse = 2,
            Choices = 3,
            Grade = 4,
            Sequence = 5,
            Number = 6,
            RushAnswer = 7,
            Message = 8
        }

        public enum StartMode
        {
            Continues = 0,
            StartAfresh = 1,
            Resubmit = 2
        }

        public enum ModifyMode
        {
            NotModifiable = 0,
            Modifiable = 1
        }

        public enum LessEnabled
        {
            Allowed = 0,
            Disallowed = 1,
            Repeated = 2
        }
    }
}
