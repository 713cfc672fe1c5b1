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
                return hlm;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hlm != null)
                {
                    hlm.Click -= btnClose_Click;
                }

                hlm = value;
                if (hlm != null)
                {
                    hlm.Click += btnClose_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnPrevious
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hln;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hln != null)
                {
                    hln.Click -= btnPrevious_Click;
                }

                hln = value;
                if (hln != null)
                {
                    hln.Click += btnPrevious_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnNext
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hlo;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hlo != null)
                {
                    hlo.Click -= btnNext_Click;
                }

                hlo = value;
                if (hlo != null)
                {
                    hlo.Click += btnNext_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnBrowse
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hlu;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hlu != null)
                {
                    hlu.Click -= BrowseForDataFile;
                }

                hlu = value;
                if (hlu != null)
                {
                    hlu.Click += BrowseForDataFile;
                }
            }
        }

        internal System.Windows.Forms.ComboBox cboEntities
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hlx;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hlx != null)
                {
                    hlx.SelectedIndexChanged -= cboEntities_SelectedIndexChanged;
                }

                hlx = value;
                if (hlx != null)
                {
                    hlx.SelectedIndexChanged += cboEntities_SelectedIndexChanged;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hma;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hma != null)
                {
                    hma.CellDataError -= gridMap_CellDataError;
                }

                hma = value;
                if (hma != null)
                {
                    hma.CellDataError += gridMap_CellDataError;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid GridContactMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hmt;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hmt != null)
                {
                    hmt.CellDataError -= GridContactMatch_CellDataError;
                }

                hmt = value;
                if (hmt != null)
                {
                    hmt.CellDataError += GridContactMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddContactMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hmu;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hmu != null)
                {
                    hmu.Click -= btnAddContactMatch_Click;
                }

                hmu = value;
                if (hmu != null)
                {
                    hmu.Click += btnAddContactMatch_Click;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddCompanyMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hmw;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hmw != null)
                {
                    hmw.Click -= btnAddCompanyMatch_Click;
                }

                hmw = value;
                if (hmw != null)
                {
                    hmw.Click += btnAddCompanyMatch_Click;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridCompanyMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hmx;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hmx != null)
                {
                    hmx.CellDataError -= gridCompanyMatch_CellDataError;
                }

                hmx = value;
                if (hmx != null)
                {
                    hmx.CellDataError += gridCompanyMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.Button btnAddGroupMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hmz;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hmz != null)
                {
                    hmz.Click -= btnAddGroupMatch_Click;
                }

                hmz = value;
                if (hmz != null)
                {
                    hmz.Click += btnAddGroupMatch_Click;
                }
            }
        }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridGroupMatch
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hna;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hna != null)
                {
                    hna.CellDataError -= gridGroupMatch_CellDataError;
                }

                hna = value;
                if (hna != null)
                {
                    hna.CellDataError += gridGroupMatch_CellDataError;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optImportFirstXXRecords
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hnk;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hnk != null)
                {
                    hnk.CheckedChanged -= optImportFirstXXRecords_CheckedChanged;
                }

                hnk = value;
                if (hnk != null)
                {
                    hnk.CheckedChanged += optImportFirstXXRecords_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optImportAll
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hnl;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hnl != null)
                {
                    hnl.CheckedChanged -= optImportAll_CheckedChanged;
                }

                hnl = value;
                if (hnl != null)
                {
                    hnl.CheckedChanged += optImportAll_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.Button btnChooseDataSource
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hnt;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hnt != null)
                {
                    hnt.Click -= btnChooseDataSource_Click;
                }

                hnt = value;
                if (hnt != null)
                {
                    hnt.Click += btnChooseDataSource_Click;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optCSV
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hnu;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hnu != null)
                {
                    hnu.CheckedChanged -= optCSV_CheckedChanged;
                }

                hnu = value;
                if (hnu != null)
                {
                    hnu.CheckedChanged += optCSV_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optOtherDataSource
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hnv;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hnv != null)
                {
                    hnv.CheckedChanged -= optOtherDataSource_CheckedChanged;
                }

                hnv = value;
                if (hnv != null)
                {
                    hnv.CheckedChanged += optOtherDataSource_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.Button btnBrowseDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hod;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hod != null)
                {
                    hod.Click -= btnBrowseDataMap_Click;
                }

                hod = value;
                if (hod != null)
                {
                    hod.Click += btnBrowseDataMap_Click;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optCreateNewDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hof;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hof != null)
                {
                    hof.CheckedChanged -= optCreateNewDataMap_CheckedChanged;
                }

                hof = value;
                if (hof != null)
                {
                    hof.CheckedChanged += optCreateNewDataMap_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.RadioButton optLoadDataMap
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return hog;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (hog != null)
                {
                    hog.CheckedChanged -= optLoadDataMap_CheckedChanged;
                }

                hog = value;
                if (hog != null)
                {
                    hog.CheckedChanged += optLoadDataMap_CheckedChanged;
                }
            }
        }
        #endregion
    }
}
