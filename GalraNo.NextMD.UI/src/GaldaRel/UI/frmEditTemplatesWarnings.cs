/*
 * Collects publishing warnings in a read-only grid, one row per warning, showing a shared icon,
 * the template set and the warning text.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
   internal partial class frmEditTemplatesWarnings : FormBase
   {


      public frmEditTemplatesWarnings()
      {
         Icon = Properties.Resources.icoTemplate;
         InitializeComponent();
         // Every row added later uses image 0, so this image must be in place before Add is
         // called.
         m_WarningImage.Images.Add(Properties.Resources.imgWarning_16x16);
      }

      public void Add(string source, string text)
      {
         // Rows.Add() appends an empty row and returns its index, which is used to get that row
         // and fill it.
         DataGridViewRow row = m_Grid.Rows[m_Grid.Rows.Add()];
         row.Cells[m_colIcon.Index].Value = m_WarningImage.Images[0];
         row.Cells[m_colSource.Index].Value = source;
         row.Cells[m_colText.Index].Value = text;
      }

      public void Add(string source, List<string> warnings)
      {
         foreach (string w in warnings)
         {
            Add(source, w);
         }
      }

      public int Count
      {
         get { return m_Grid.Rows.Count; }
      }

      
   }
}
