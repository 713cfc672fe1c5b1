// Stands for the app's hidden-string holder aa.aop (missing from the repository).
// Each member returns a placeholder made from its name; no text is decoded or supplied.
namespace aa
{
    public static class aop
    {
        public static string 젃젞() => "aop.젃젞";
        public static string 젃젾() => "aop.젃젾";
        public static string 젃졊() => "aop.젃졊";
        public static string 젃졔() => "aop.젃졔";
        public static string 젅젼() => "aop.젅젼";
        public static string 젅졍() => "aop.젅졍";
        public static string 젅졑() => "aop.젅졑";
        public static string 젅졤() => "aop.젅졤";
        public static string 젅졧() => "aop.젅졧";
        public static string 젉젙() => "aop.젉젙";
        public static string 젉졆() => "aop.젉졆";
        public static string 젉졎() => "aop.젉졎";
        public static string 젉조() => "aop.젉조";
        public static string 젌제() => "aop.젌제";
        public static string 제조() => "aop.제조";
        public static string 젡젟() => "aop.젡젟";
        public static string 젥젂() => "aop.젥젂";
        public static string 젥졇() => "aop.젥졇";
        public static string 젨젃() => "aop.젨젃";
        public static string 젨점() => "aop.젨점";
        public static string 젨젩() => "aop.젨젩";
        public static string 젨졬() => "aop.젨졬";
        public static string 졄() => "aop.졄";
        public static string 졏쟺() => "aop.졏쟺";
        public static string 졏졞() => "aop.졏졞";
        public static string 졒절() => "aop.졒절";
        public static string 졒젳() => "aop.졒젳";
        public static string 졒젵() => "aop.졒젵";
        public static string 졒졀() => "aop.졒졀";
        public static string 졠젯() => "aop.졠젯";
        public static string 졡젰() => "aop.졡젰";
        public static string 졮젮() => "aop.졮젮";
        public static string 족쟶() => "aop.족쟶";
        public static string 족쟻() => "aop.족쟻";
        public static string 족젆() => "aop.족젆";
        public static string 족젘() => "aop.족젘";
        public static string 족졂() => "aop.족졂";
        public static string 족졇() => "aop.족졇";
        public static string 족졍() => "aop.족졍";
        public static string 족졑() => "aop.족졑";
        public static string 족졤() => "aop.족졤";
        public static string 족졧() => "aop.족졧";
    }
}
