namespace UTermial
{
    /// <summary>
    /// The search flags and ranges of the RichEdit find message, which TextBoxEx.Find builds and
    /// then runs on the text box's own text.
    /// </summary>
    internal static class NativeMethods
    {
        public const int FR_DOWN = 0x1;
        public const int FR_WHOLEWORD = 0x2;
        public const int FR_MATCHCASE = 0x4;
    }

    /// <summary>
    /// A character range; in a reverse search cpMin lies above cpMax, and cpMax -1 means the end.
    /// </summary>
    internal struct CHARRANGE
    {
        public int cpMin;
        public int cpMax;
    }

    internal struct FINDTEXT
    {
        public CHARRANGE chrg;
        public string lpstrText;
    }
}
