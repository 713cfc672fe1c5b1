/*
 * Sends layout create, update, delete and list requests and returns their results. Create and
 * Update first convert the layout to its object model. Create, Update and GetAll send the matching
 * request and, when it succeeds, turn a response whose data fails IsValid into a failed result
 * carrying the reason.
 */
using Champ.Core;
using Norreren.ContactManager.ObjectModel;
using Norreren.ContactManager.ObjectModel.Requests;

namespace AlnoTro.MAUI7;

public class LayoutsRestService(NorrerenRestService norrerenRestService)
{
    private NorrerenRestService NorrerenRestService { get; } = norrerenRestService;

    public async Task<AsyncResult<LayoutInfo>> Create(Layout layout)
    {
        this.Log("Creating Layout");

        var objectModel = await layout.ToObjectModel();
        var result = await new CreateLayout(objectModel).Send();

        // A result that tests false is handed back unchanged, so Data is only checked after a
        // successful send.
        if (!result) return result;

        // A successful response whose data is invalid becomes a failure holding the reason text.
        if (!result.Data.IsValid(out var reason))
            return new AsyncResult<LayoutInfo>(reason);

        return result;
    }

    public async Task<AsyncResult<LayoutInfo>> Update(Layout layout)
    {
        this.Log("Updating Layout");

        var objectModel = await layout.ToObjectModel();
        var result = await new UpdateLayout(objectModel).Send();

        if (!result) return result;

        if (!result.Data.IsValid(out var reason))
            return new AsyncResult<LayoutInfo>(reason);

        return result;
    }

    public async Task<AsyncResult> Delete(Layout layout)
    {
        this.Log("Deleting Layout");

        var objectModel = await layout.ToObjectModel();
        // The delete result is returned without any data validation.
        return await new DeleteLayout(objectModel).Send();
    }

    public async Task<AsyncResult<LayoutInfos>> GetAll(UserInfo userInfo)
    {
        this.Log($"Getting User");
        var result = await new GetLayouts(userInfo).Send();

        if (!result) return result;

        if (!result.Data.IsValid(out var reason))
            return new AsyncResult<LayoutInfos>(reason);

        this.Log($"returning {result.Data.Items.Length} items");

        return result;
    }

    /// <summary>
    /// The instance is resolved from Champ.Core.Services on first access to Value, using the mode
    /// in LazyExtensions.Mode.
    /// </summary>
    internal static Lazy<LayoutsRestService> Inner { get; } = new(Champ.Core.Services.Get<LayoutsRestService>, LazyExtensions.Mode);
}
