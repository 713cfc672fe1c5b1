/*
 * Binds the generic tile page view model to notes, handing a Notes instance to the base
 * constructor.
 */
using Champ.Core;
using AlnoTro.MAUI7.Controls;
using System.Linq.Expressions;

namespace AlnoTro.MAUI7
{
    public class NotesTilePageViewModel : TilesPageViewModel<Note, NoteShort>
    {
        public NotesTilePageViewModel(Notes master) : base(master)
        {
        }
    }
}
