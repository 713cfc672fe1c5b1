/*
 * Exposes two fixed skin identifier strings through a read-only array property.
 */
namespace DevExpress.UserSkins
{
    public class DASHORANGEWHITE
    {
        public DASHORANGEWHITE()
        {
        }

        public string[] SkinInfo1
        {
            get
            {
                // Each read builds a new array, so changes by a caller never reach later reads.
                return new string[] { "DASH_ORANGEWHITE", "dash_orangewhite." };
            }
        }
    }
}
