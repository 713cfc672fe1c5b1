/*
 * Tap handlers in the flyout header that ask for a modal page by publishing a FlyoutRequested
 * message with the action, a page name and a newly built page.
 */
namespace AlnoTro.MAUI8.Controls;

partial class FlyoutHeader : ContentView
{

    #region CHAMP Links _________________________________________

    private void ResourceLinks_Tapped(object sender, EventArgs e)
    {
        MessageRouter
            .FlyoutRequested
            .Publish
                (
                    action: FlyoutAction.ModalPage,
                    pageName: "ResourceLinks",
                    page: new Pages.Manual.ResourceLinks().Background()
                );
    }
    #endregion

    #region Legend _________________________________________
    private void Legend_Tapped(object sender, EventArgs e)
    {
        MessageRouter
            .FlyoutRequested
            .Publish
                (
                    action: FlyoutAction.ModalPage,
                    pageName: "Legend",
                    page: new Pages.Manual.Legend
                    {
                        BackgroundImageSource = "champlegend.jpg"
                    }.Background()
                );
    }
}
#endregion
