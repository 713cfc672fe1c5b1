/*
 * Keeps the state of a paged master list and a header that shows the latest In and Out sync
 * values, both read by bindings through property-change notifications. JustNowStart runs a polling
 * loop once a second, and it keeps going for as long as _cancellationTokenSource is not null.
 * JustNowStop clears that field, which ends the loop. The pager members check page numbers against
 * LastPage, with pages counted from zero. LoadMasterPanelAsync goes back to page zero and
 * refreshes the grid bindings, and CorrectPagerAsync pulls the page back into range after records
 * are removed.
 */
using Champ.Core;
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui.Controls;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Threading;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public abstract partial class BaseMasterViewModel<T, TShort>(BaseMasterPageModel<T, TShort> pageModel) : ContentViewModel, IMasterViewModel, ISyncStatusGrid, IHeaderGrid
        where T : Item, IShortable<TShort> where TShort : ShortItem
    {
        /// <summary>
        /// The loop in JustNowStart only checks this field for null, never its token, so setting it
        /// to null is what stops polling.
        /// </summary>
        private CancellationTokenSource? _cancellationTokenSource;
        public async Task JustNowStart()
        {
            _cancellationTokenSource = new CancellationTokenSource();
            // Because the delay comes before the null check, one more round of updates runs after
            // JustNowStop if it is called during the delay.
            while (_cancellationTokenSource is not null)
            {
                await Task.Delay(1000);
                OnPropertyChanged(nameof(LastSync));
                OnPropertyChanged(nameof(LastSyncTooltip));
                OnPropertyChanged(nameof(LslSyncOrDash));
                Champ.Core.AsyncResult resIn = Current.JustNowIn();
                Champ.Core.AsyncResult resOut = Current.JustNowOut();
                // A Fail result shows its Msg, and any other result code shows its Id.
                switch (resIn.ResultCode)
                {
                    case enumReturn.Fail:
                        // The value is assigned only when it differs, so an unchanged poll result
                        // raises no InValue notification.
                        if (InValue != resIn.Msg)
                        {
                            InValue = resIn.Msg;
                            OnPropertyChanged(nameof(InValue));
                        }
                        break;
                    default:
                        if (InValue != resIn.Id)
                        {
                            InValue = resIn.Id;
                            OnPropertyChanged(nameof(InValue));
                        }
                        break;
                }
                switch (resOut.ResultCode)
                {
                    case enumReturn.Fail:
                        if (OutValue != resOut.Msg)
                        {
                            OutValue = resOut.Msg;
                            OnPropertyChanged(nameof(OutValue));
                        }
                        break;
                    default:
                        if (OutValue != resOut.Id)
                        {
                            OutValue = resOut.Id;
                            OnPropertyChanged(nameof(OutValue));
                        }
                        break;
                }
            }
        }
        public Task JustNowStop()
        {
            try
            {
                // Cancel affects only tokens taken from this source, and none are taken here.
                _cancellationTokenSource?.Cancel();
            }
            catch (Exception ex)
            {
                HandleExceptionAsync(ex, "JustNowStop");
            }
            finally
            {
                // The field is cleared in finally, so the polling loop still ends if Cancel
                // throws.
                _cancellationTokenSource = null;
            }
            return Task.CompletedTask;
        }

        #region HeaderGrid
        #region InValue
        private string _InValue;
        public string InValue
        {
            get { return _InValue; }
            set
            {
                if (_InValue != value)
                {
                    _InValue = value;
                    OnPropertyChanged();
                }
            }
        }
        #endregion InValue
        #region OutValue
        private string _OutValue;
        public string OutValue
        {
            get { return _OutValue; }
            set
            {
                if (_OutValue != value)
                {
                    _OutValue = value;
                    OnPropertyChanged();
                }
            }
        }
        #endregion OutValue
        #endregion HeaderGrid
        #region Pager
        #region CurrentPage
        private int _currentPage;
        public int CurrentPage
        {
            get { return _currentPage; }
            set
            {
                if (_currentPage != value)
                {
                    _currentPage = value;
                    OnPropertyChanged();
                }
            }
        }
        #endregion CurrentPage
        #region CanGotoFirstPage
        /// <summary>
        /// Pages count from zero, so page 0 is the first page and there is nothing before it.
        /// </summary>
        public bool CanGotoFirstPage
        {
            get
            {
                return CurrentPage > 0;
            }
        }
        #endregion CanGotoFirstPage
        #region CanGotoLastPage
        public bool CanGotoLastPage
        {
            get
            {
                return CurrentPage < LastPage;
            }
        }
        #endregion CanGotoLastPage
        #region CanPagerMoveTo(targetPageNum)
        public virtual bool CanPagerMoveTo(int targetPageNum)
        {
            // Both ends are inclusive: with LastPage 4, targets 0 to 4 are allowed, while -1 and 5
            // are refused.
            return targetPageNum >= 0 && targetPageNum <= LastPage;
        }
        #endregion CanPagerMoveTo(targetPageNum)

        #region Pageable<TShort> Pageable
        private Pageable<TShort>? _Pageable;
        /// <summary>
        /// When no pageable data is set, a new empty list is returned on each read, so bindings
        /// never get null.
        /// </summary>
        public List<TShort> CurrentPageData { get => _Pageable is null ? new List<TShort>() : _Pageable; }
        #endregion Pageable<TShort> Pageable

        #endregion Pager

        #region LoadMasterPanelAsync
        public override async Task LoadMasterPanelAsync()
        {
            // Returning to page 0 means a reload never starts on a page that may no longer exist.
            CurrentPage = 0;
            OnPropertyChanged(nameof(CurrentPageData));
            OnPropertyChanged(nameof(AnyRecords));
            OnPropertyChanged(nameof(NumberOfRecords));
            // The last-sync metadata is awaited before the base panel load runs.
            await SetLastSyncMetadata();
            await base.LoadMasterPanelAsync();
        }
        #endregion LoadMasterPanelAsync
        #region DataGrid
        #region PUBLIC
        #region CorrectPagerAsync
        /// <summary>
        /// Call this after records are removed. When the current page has fallen past the end, it
        /// moves to the last page.
        /// </summary>
        public async Task CorrectPagerAsync()
        {
            // For example, with CurrentPage 5 and LastPage 3 it calls Pager(3), and with
            // CurrentPage 2 it does nothing.
            if (CurrentPage > LastPage)
            {
                await Pager(LastPage);
            }
        }
        #endregion CorrectPagerAsync
        #endregion PUBLIC
        #endregion DataGrid
    }
}
