/*
 * Plain settings holders with initialized defaults and no logic. A caller builds one with an
 * object initializer and assigns it to the matching static field of rf21x_api_Base (choices,
 * grade, number, sequence, trueFalse) before starting a quiz. RushAnswer, SignIn and TextMessage
 * have no members.
 */
namespace rf21x_api_csharp
{
    // The settings of the current question, read by rf21x_api_Base when it validates an answer.
    // The defaults are those of the QuestionTypes *Simple classes of 002 and 004.

    public class RushAnswer
    {
    }

    public class SignIn
    {
    }

    public class TextMessage
    {
    }

    public class Choice
    {
        /// <summary>
        /// Properties left out of an initializer keep these values, so new Choice { Options = 4 }
        /// still has OptionalN 1, LessEnabled Allowed and ModifyMode Modifiable.
        /// </summary>
        public int Options { get; set; } = 9;
        public int OptionalN { get; set; } = 1;
        public Enums.LessEnabled LessEnabled { get; set; } = Enums.LessEnabled.Allowed;
        public Enums.ModifyMode ModifyMode { get; set; } = Enums.ModifyMode.Modifiable;
    }

    public class Grade
    {
        public int NumericalGrade { get; set; } = 9;
        public Enums.ModifyMode ModifyMode { get; set; } = Enums.ModifyMode.Modifiable;
    }

    public class Number
    {
        public int Min { get; set; } = 1;
        public int Max { get; set; } = 9;
        public Enums.ModifyMode ModifyMode { get; set; } = Enums.ModifyMode.Modifiable;
    }

    public class Sequence
    {
        public int OptionalCount { get; set; } = 1;
        public int OptionalN { get; set; } = 9;
        public Enums.LessEnabled LessEnabled { get; set; } = Enums.LessEnabled.Allowed;
        public Enums.ModifyMode ModifyMode { get; set; } = Enums.ModifyMode.Modifiable;
    }

    public class TrueFalse
    {
        public Enums.ModifyMode ModifyMode { get; set; } = Enums.ModifyMode.Modifiable;
    }
}
