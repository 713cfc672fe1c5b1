// Holder of the hidden strings (c.j.fe): their text isn't in the project. Each id gives a
// placeholder made from the id.
namespace c{
    internal static class j{
        internal static string fe(int id){return "c.j.fe(" + id + ")";}
    }}
