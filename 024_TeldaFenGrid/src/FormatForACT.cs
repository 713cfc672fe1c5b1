/*
 * Pairs one custom table field with the ACT field descriptor chosen to fill it. The import dialog
 * builds a list of these pairs and reads both properties for every imported entity.
 */
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Entities;
using Act.Shared.Collections;
using EVLEVAN.Logging;
using Act.Framework.ComponentModel;
using Act.Framework.Database;
using Infragistics.Win.UltraWinProgressBar;
using Act.Framework.Contacts;
using Act.Framework.Companies;

namespace TeldaFen.Grid
{
    class FormatForACT
    {
        public Field CustomTableFieldClass { get; set; }
        public DBFieldDescriptor ActField { get; set; }
    }


}
