/*
 * Reloads the list and, only when loading succeeds, refreshes the selection and turns multi-select
 * on if it is available but off.
 */
using System;

using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Champ.Core;
using AlnoTro.MAUI7.Controls;


namespace AlnoTro.MAUI7;

public abstract partial class BaseMasterViewModel<T, TShort>: ContentViewModel, IMasterViewModel, ISyncStatusGrid, IHeaderGrid
where T : Item, IShortable<TShort> where TShort : ShortItem {

	public async Task LoadListAndSelect() {
		AsyncResult result = await LoadList();
		if(result) {
			await OnSelectedItemsChanged();
			if(IsMultiSelectAvailable && !IsMultiSelectEnabled) { this.IsMultiSelectEnabled = true; }
		}
	}

	/// <summary>
	/// Runs without being awaited by its caller; a null path keeps the current LocalizationPath,
	/// which is set before loading starts.
	/// </summary>
	public async void LoadListAndSelectAsync( string ? localizationPath = null ) {
		if(localizationPath is not null) {
			LocalizationPath = localizationPath;
		}

		await LoadListAndSelect();
	}

}
