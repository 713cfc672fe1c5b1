/*
 * Maps readable icon names to one-character strings meant to be drawn with an icon font. Every
 * value is a single UTF-16 code unit. Some are plain ASCII, some come from standard Unicode symbol
 * blocks, and most lie in the Private Use Area U+E000–U+F8FF, which only a font defining those
 * points can draw. The class has no state or logic. Because the members are const, each value is
 * copied into every calling assembly at compile time, so a changed value reaches callers only
 * after they are rebuilt.
 */
namespace AlnoTro.MAUI7
{
    /// <summary>
    /// The class is static and made only of const fields. Nothing is instantiated, and any member
    /// can be used where C# requires a constant expression, such as attribute arguments and switch
    /// cases.
    /// </summary>
    public static class FontAwesomeRegular
    {
        /// <summary>
        /// The first block holds printable ASCII characters. In an ordinary text font they draw as
        /// those characters; an icon font may map the same points to its own glyphs.
        /// </summary>
        public const string Space = " ";
        public const string Exclamation = "!";
        public const string Hashtag = "#";
        public const string DollarSign = "$";
        public const string Percent = "%";
        public const string Asterisk = "*";
        public const string Plus = "+";
        public const string Hyphen = "-";
        /// <summary>
        /// C# identifiers cannot start with a digit, so the digit members take a leading
        /// underscore. Each one holds the digit in its name.
        /// </summary>
        public const string _0 = "0";
        public const string _1 = "1";
        public const string _2 = "2";
        public const string _3 = "3";
        public const string _4 = "4";
        public const string _5 = "5";
        public const string _6 = "6";
        public const string _7 = "7";
        public const string _8 = "8";
        public const string _9 = "9";
        public const string LessThan = "<";
        /// <summary>
        /// A member named Equals would hide the static object.Equals that every class inherits,
        /// which draws a compiler warning. The trailing underscore avoids that; the value is the
        /// equals sign.
        /// </summary>
        public const string Equals_ = "=";
        public const string GreaterThan = ">";
        public const string Question = "?";
        public const string At = "@";
        /// <summary>
        /// Members a to z are lower-case identifiers whose values are the upper-case letters A to
        /// Z. Code that matches on the value must compare against capitals or use a
        /// case-insensitive comparison.
        /// </summary>
        public const string a = "A";
        public const string b = "B";
        public const string c = "C";
        public const string d = "D";
        public const string e = "E";
        public const string f = "F";
        public const string g = "G";
        public const string h = "H";
        public const string i = "I";
        public const string j = "J";
        public const string k = "K";
        public const string l = "L";
        public const string m = "M";
        public const string n = "N";
        public const string o = "O";
        public const string p = "P";
        public const string q = "Q";
        public const string r = "R";
        public const string s = "S";
        public const string t = "T";
        public const string u = "U";
        public const string v = "V";
        public const string w = "W";
        public const string x = "X";
        public const string y = "Y";
        public const string z = "Z";
        public const string ZeroWidthSpace = "\"";
        public const string FolderClosed = "\uE185";
        public const string Notdef = "\uE1FE";
        /// <summary>
        /// Some entries, such as this one, use code points from standard Unicode symbol blocks
        /// rather than the Private Use Area. If the icon font is not applied, a system font may
        /// still draw a symbol for these, but it may look different.
        /// </summary>
        public const string Heart = "\u2665";
        public const string Star = "\u2B50";
        public const string User = "\uF007";
        public const string Clock = "\uF017";
        public const string RectangleList = "\uF022";
        public const string Flag = "\uF024";
        public const string Bookmark = "\uF02E";
        public const string Image = "\uF03E";
        public const string PenToSquare = "\uF044";
        public const string CircleXmark = "\uF057";
        public const string CircleCheck = "\uF058";
        public const string CircleQuestion = "\uF059";
        public const string Eye = "\uF06E";
        public const string EyeSlash = "\uF070";
        public const string CalendarDays = "\uF073";
        public const string Comment = "\uF075";
        public const string Folder = "\uF07B";
        public const string FolderOpen = "\uF07C";
        public const string ChartBar = "\uF080";
        public const string Comments = "\uF086";
        public const string StarHalf = "\uF089";
        public const string Lemon = "\uF094";
        public const string CreditCard = "\uF09D";
        public const string HardDrive = "\uF0A0";
        public const string HandPointRight = "\uF0A4";
        public const string HandPointLeft = "\uF0A5";
        /// <summary>
        /// HandPointUp breaks the run of neighbouring U+F0Ax values with a standard-block code
        /// point, so a member's position in the list says nothing about its value range.
        /// </summary>
        public const string HandPointUp = "\u261D";
        public const string HandPointDown = "\uF0A7";
        public const string Copy = "\uF0C5";
        public const string FloppyDisk = "\uF0C7";
        public const string Square = "\u25A0";
        public const string Envelope = "\u2709";
        public const string Paste = "\uF0EA";
        public const string Lightbulb = "\uF0EB";
        /// <summary>
        /// Entries are not sorted by value. For example, Bell (U+F0A2) follows Lightbulb (U+F0EB),
        /// and TrashCan (U+F014) sits near the end. Scan the whole list before adding a value so
        /// that an existing one is not reused by mistake.
        /// </summary>
        public const string Bell = "\uF0A2";
        public const string Hospital = "\uF0F8";
        public const string SquarePlus = "\uF0FE";
        public const string Circle = "\u25CF";
        public const string FaceSmile = "\uF118";
        public const string FaceFrown = "\u2639";
        public const string FaceMeh = "\uF11A";
        public const string Keyboard = "\u2328";
        public const string Calendar = "\uF133";
        public const string CirclePlay = "\uF01D";
        public const string SquareMinus = "\uF146";
        public const string SquareCheck = "\u2611";
        public const string ShareFromSquare = "\uF045";
        public const string Compass = "\uF14E";
        public const string SquareCaretDown = "\uF150";
        public const string SquareCaretUp = "\uF151";
        public const string SquareCaretRight = "\uF152";
        public const string File = "\uF016";
        public const string FileLines = "\uF0F6";
        public const string ThumbsUp = "\uF087";
        public const string ThumbsDown = "\uF088";
        public const string Sun = "\u2600";
        public const string Moon = "\u23FE";
        public const string SquareCaretLeft = "\uF191";
        public const string CircleDot = "\uF192";
        public const string Building = "\uF0F7";
        public const string FilePdf = "\uF1C1";
        public const string FileWord = "\uF1C2";
        public const string FileExcel = "\uF1C3";
        public const string FilePowerpoint = "\uF1C4";
        public const string FileImage = "\uF1C5";
        public const string FileZipper = "\uF1C6";
        public const string FileAudio = "\uF1C7";
        public const string FileVideo = "\uF1C8";
        public const string FileCode = "\uF1C9";
        public const string LifeRing = "\uF1CD";
        public const string PaperPlane = "\uF1D8";
        public const string Futbol = "\u26BD";
        public const string Newspaper = "\uF1EA";
        public const string BellSlash = "\uF1F6";
        public const string Copyright = "\u00A9";
        public const string ClosedCaptioning = "\uF20A";
        public const string ObjectGroup = "\uF247";
        public const string ObjectUngroup = "\uF248";
        public const string NoteSticky = "\uF249";
        public const string Clone = "\uF24D";
        public const string HourglassHalf = "\uF252";
        public const string Hourglass = "\u23F3";
        public const string HandBackFist = "\uF255";
        public const string Hand = "\u270B";
        public const string HandScissors = "\uF257";
        public const string HandLizard = "\uF258";
        public const string HandSpock = "\uF259";
        public const string HandPointer = "\uF25A";
        public const string HandPeace = "\u270C";
        public const string Registered = "\u00AE";
        public const string CalendarPlus = "\uF271";
        public const string CalendarMinus = "\uF272";
        public const string CalendarXmark = "\uF273";
        public const string CalendarCheck = "\uF274";
        public const string Map = "\uF278";
        public const string Message = "\uF27A";
        public const string CirclePause = "\uF28B";
        public const string CircleStop = "\uF28D";
        public const string FontAwesome = "\uF2B4";
        public const string Handshake = "\uF2B5";
        public const string EnvelopeOpen = "\uF2B6";
        public const string AddressBook = "\uF2B9";
        public const string AddressCard = "\uF2BB";
        public const string CircleUser = "\uF2BD";
        public const string IdBadge = "\uF2C1";
        public const string IdCard = "\uF2C2";
        public const string WindowMaximize = "\uF2D0";
        public const string WindowMinimize = "\uF2D1";
        public const string WindowRestore = "\uF2D2";
        public const string Snowflake = "\u2744";
        public const string TrashCan = "\uF014";
        public const string Images = "\uF302";
        public const string Clipboard = "\uF328";
        /// <summary>
        /// CircleDown and CircleUp sit at U+F01A and U+F01B, while CircleLeft and CircleRight sit
        /// at U+F190 and U+F18E. The four directions therefore do not form one contiguous range.
        /// </summary>
        public const string CircleDown = "\uF01A";
        public const string CircleLeft = "\uF190";
        public const string CircleRight = "\uF18E";
        public const string CircleUp = "\uF01B";
        public const string Gem = "\uF3A5";
        public const string MoneyBill1 = "\uF3D1";
        public const string RectangleXmark = "\uF2D4";
        /// <summary>
        /// All six chess pieces use code points from the standard Miscellaneous Symbols block. They
        /// are listed alphabetically by name, which is not their order by value.
        /// </summary>
        public const string ChessBishop = "\u265D";
        public const string ChessKing = "\u265A";
        public const string ChessKnight = "\u265E";
        public const string ChessPawn = "\u265F";
        public const string ChessQueen = "\u265B";
        public const string ChessRook = "\u265C";
        public const string SquareFull = "\u2B1B";
        public const string CommentDots = "\uF27B";
        /// <summary>
        /// From here to FaceTired the values rise steadily through U+F4DA–U+F5C8. StarHalfStroke is
        /// placed among them by its value rather than by its name.
        /// </summary>
        public const string FaceSmileWink = "\uF4DA";
        public const string FaceAngry = "\uF556";
        public const string FaceDizzy = "\uF567";
        public const string FaceFlushed = "\uF579";
        public const string FaceFrownOpen = "\uF57A";
        public const string FaceGrimace = "\uF57F";
        public const string FaceGrin = "\uF580";
        public const string FaceGrinWide = "\uF581";
        public const string FaceGrinBeam = "\uF582";
        public const string FaceGrinBeamSweat = "\uF583";
        public const string FaceGrinHearts = "\uF584";
        public const string FaceGrinSquint = "\uF585";
        public const string FaceGrinSquintTears = "\uF586";
        public const string FaceGrinStars = "\uF587";
        public const string FaceGrinTears = "\uF588";
        public const string FaceGrinTongue = "\uF589";
        public const string FaceGrinTongueSquint = "\uF58A";
        public const string FaceGrinTongueWink = "\uF58B";
        public const string FaceGrinWink = "\uF58C";
        public const string FaceKiss = "\uF596";
        public const string FaceKissBeam = "\uF597";
        public const string FaceKissWinkHeart = "\uF598";
        public const string FaceLaugh = "\uF599";
        public const string FaceLaughBeam = "\uF59A";
        public const string FaceLaughSquint = "\uF59B";
        public const string FaceLaughWink = "\uF59C";
        public const string FaceMehBlank = "\uF5A4";
        public const string FaceRollingEyes = "\uF5A5";
        public const string FaceSadCry = "\uF5B3";
        public const string FaceSadTear = "\uF5B4";
        public const string FaceSmileBeam = "\uF5B8";
        /// <summary>
        /// StarHalfStroke has its own value, separate from StarHalf at U+F089.
        /// </summary>
        public const string StarHalfStroke = "\uF5C0";
        public const string FaceSurprise = "\uF5C2";
        public const string FaceTired = "\uF5C8";
    }
}
