namespace TeldaFen.Grid
{
    partial class ImportData
    {
        #region Windows Form Designer generated code
        internal System.Windows.Forms.Button btnClose
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnClose;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnClose != null)
                {
                    _btnClose.Click -= btnClose_Click;
                }

                _btnClose = value;
                if (_btnClose != null)
                {
                    _btnClose.Click += btnClose_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnPrevious
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnPrevious;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnPrevious != null)
                {
                    _btnPrevious.Click -= btnPrevious_Click;
                }

                _btnPrevious = value;
                if (_btnPrevious != null)
                {
                    _btnPrevious.Click += btnPrevious_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnNext
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnNext;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnNext != null)
                {
                    _btnNext.Click -= btnNext_Click;
                }

                _btnNext = value;
                if (_btnNext != null)
                {
                    _btnNext.Click += btnNext_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnBrowse
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnBrowse;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnBrowse != null)
                {
                    _btnBrowse.Click -= BrowseForDataFile;
                }

                _btnBrowse = value;
                if (_btnBrowse != null)
                {
                    _btnBrowse.Click += BrowseForDataFile;
                }
            }
        }

        internal System.Windows.Forms.ComboBox cboEntities
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _cboEntities;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_cboEntities != null)
                {
                    _cboEntities.SelectedIndexChanged -= cboEntities_SelectedIndexChanged;
                }

                _cboEntities = value;
                if (_cboEntities != null)
                {
                    _cboEntities.SelectedIndexChanged += cboEntities_SelectedIndexChanged;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _gridMap;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_gridMap != null)
                {
                    _gridMap.CellDataError -= gridMap_CellDataError;
                }

                _gridMap = value;
                if (_gridMap != null)
                {
                    _gridMap.CellDataError += gridMap_CellDataError;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid GridContactMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _GridContactMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_GridContactMatch != null)
                {
                    _GridContactMatch.CellDataError -= GridContactMatch_CellDataError;
                }

                _GridContactMatch = value;
                if (_GridContactMatch != null)
                {
                    _GridContactMatch.CellDataError += GridContactMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddContactMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnAddContactMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnAddContactMatch != null)
                {
                    _btnAddContactMatch.Click -= btnAddContactMatch_Click;
                }

                _btnAddContactMatch = value;
                if (_btnAddContactMatch != null)
                {
                    _btnAddContactMatch.Click += btnAddContactMatch_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddCompanyMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnAddCompanyMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnAddCompanyMatch != null)
                {
                    _btnAddCompanyMatch.Click -= btnAddCompanyMatch_Click;
                }

                _btnAddCompanyMatch = value;
                if (_btnAddCompanyMatch != null)
                {
                    _btnAddCompanyMatch.Click += btnAddCompanyMatch_Click;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridCompanyMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _gridCompanyMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_gridCompanyMatch != null)
                {
                    _gridCompanyMatch.CellDataError -= gridCompanyMatch_CellDataError;
                }

                _gridCompanyMatch = value;
                if (_gridCompanyMatch != null)
                {
                    _gridCompanyMatch.CellDataError += gridCompanyMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddGroupMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnAddGroupMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnAddGroupMatch != null)
                {
                    _btnAddGroupMatch.Click -= btnAddGroupMatch_Click;
                }

                _btnAddGroupMatch = value;
                if (_btnAddGroupMatch != null)
                {
                    _btnAddGroupMatch.Click += btnAddGroupMatch_Click;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridGroupMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _gridGroupMatch;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_gridGroupMatch != null)
                {
                    _gridGroupMatch.CellDataError -= gridGroupMatch_CellDataError;
                }

                _gridGroupMatch = value;
                if (_gridGroupMatch != null)
                {
                    _gridGroupMatch.CellDataError += gridGroupMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optImportFirstXXRecords
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optImportFirstXXRecords;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optImportFirstXXRecords != null)
                {
                    _optImportFirstXXRecords.CheckedChanged -= optImportFirstXXRecords_CheckedChanged;
                }

                _optImportFirstXXRecords = value;
                if (_optImportFirstXXRecords != null)
                {
                    _optImportFirstXXRecords.CheckedChanged += optImportFirstXXRecords_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optImportAll
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optImportAll;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optImportAll != null)
                {
                    _optImportAll.CheckedChanged -= optImportAll_CheckedChanged;
                }

                _optImportAll = value;
                if (_optImportAll != null)
                {
                    _optImportAll.CheckedChanged += optImportAll_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.Button btnChooseDataSource
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnChooseDataSource;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnChooseDataSource != null)
                {
                    _btnChooseDataSource.Click -= btnChooseDataSource_Click;
                }

                _btnChooseDataSource = value;
                if (_btnChooseDataSource != null)
                {
                    _btnChooseDataSource.Click += btnChooseDataSource_Click;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optCSV
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optCSV;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optCSV != null)
                {
                    _optCSV.CheckedChanged -= optCSV_CheckedChanged;
                }

                _optCSV = value;
                if (_optCSV != null)
                {
                    _optCSV.CheckedChanged += optCSV_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optOtherDataSource
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optOtherDataSource;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optOtherDataSource != null)
                {
                    _optOtherDataSource.CheckedChanged -= optOtherDataSource_CheckedChanged;
                }

                _optOtherDataSource = value;
                if (_optOtherDataSource != null)
                {
                    _optOtherDataSource.CheckedChanged += optOtherDataSource_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.Button btnBrowseDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnBrowseDataMap;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnBrowseDataMap != null)
                {
                    _btnBrowseDataMap.Click -= btnBrowseDataMap_Click;
                }

                _btnBrowseDataMap = value;
                if (_btnBrowseDataMap != null)
                {
                    _btnBrowseDataMap.Click += btnBrowseDataMap_Click;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optCreateNewDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optCreateNewDataMap;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optCreateNewDataMap != null)
                {
                    _optCreateNewDataMap.CheckedChanged -= optCreateNewDataMap_CheckedChanged;
                }

                _optCreateNewDataMap = value;
                if (_optCreateNewDataMap != null)
                {
                    _optCreateNewDataMap.CheckedChanged += optCreateNewDataMap_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optLoadDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _optLoadDataMap;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optLoadDataMap != null)
                {
                    _optLoadDataMap.CheckedChanged -= optLoadDataMap_CheckedChanged;
                }

                _optLoadDataMap = value;
                if (_optLoadDataMap != null)
                {
                    _optLoadDataMap.CheckedChanged += optLoadDataMap_CheckedChanged;
                }
            }
        }
        #endregion
    }
}
