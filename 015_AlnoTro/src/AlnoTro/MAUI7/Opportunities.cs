/*
 * Binds a tile page view model and a data grid view model to opportunities, each only passing its
 * Opportunities instance to the base constructor.
 */
using Champ.Core;
using AlnoTro.MAUI7.Controls;

namespace AlnoTro.MAUI7
{
    public class OpportunitiesTilePageViewModel : TilesPageViewModel<Opportunity, OpportunityShort>
    {
        public OpportunitiesTilePageViewModel(Opportunities master) : base(master)
        {
        }
    }
    public class OpportunitiesViewModel : DataGridViewModel<Opportunity, OpportunityShort>
    {
        public OpportunitiesViewModel(Opportunities master) : base(master)
        {
        }
    }
}
