/*
 * Builds the WinForms controls for a template through GaldaRelTemplateUIControlArray and places
 * them on the caller's panel. One overload only adds controls. The other also wires triggers and
 * fills values from patient data in three passes over the same array, and each pass skips the
 * fields named GaldaRelPostDataImport and GaldaRelPopulateBeforeSend.
 */
using System;


using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Utility;
using GalraNo.GaldaRel.Templates;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Application;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    public class TemplateRenderEngine
    {
        /// <summary>
        /// Adds every control the array builds for the template, with no filtering and no data.
        /// </summary>
        public static void RenderTemplate( ref Panel panel, TemplateSettings settings, ref EMRTemplate template )
        {
            GaldaRelTemplateUIControlArray controls = new GaldaRelTemplateUIControlArray( template, settings );
            foreach ( GaldaRelTemplateUIControl c in controls )
            {
                panel.Controls.Add( c.Control );
            }            
        }

        public static void RenderTemplate( ref Panel panel, TemplateSettings settings, ref GaldaRelTemplate template, ref GaldaRelPatientTemplateData data )
        {            
            GaldaRelTemplateUIControlArray controls = new GaldaRelTemplateUIControlArray( template, settings );
            foreach ( GaldaRelTemplateUIControl c in controls )
            {
                if ( c.m_Field.Name != "GaldaRelPostDataImport" && c.m_Field.Name != "GaldaRelPopulateBeforeSend" )
                {
                    panel.Controls.Add( c.Control );
                }
            }
            // Triggers are rendered only after all shown controls are on the panel, and each call
            // receives the whole array, including the skipped fields' controls.
            foreach ( GaldaRelTemplateUIControl c in controls )
            {
                if ( c.m_Field.Name != "GaldaRelPostDataImport" && c.m_Field.Name != "GaldaRelPopulateBeforeSend" )
                {
                    c.RenderTriggers( ref controls, ref template, ref data );
                }
            }            
            foreach ( GaldaRelTemplateUIControl c in controls )
            {
                if ( c.m_Field.Name != "GaldaRelPostDataImport" && c.m_Field.Name != "GaldaRelPopulateBeforeSend" )
                {
                    // Labels, and controls whose field has no table name, keep their built value.
                    // For the rest, the lookup expects data to hold that table and a field with
                    // the same name.
                    if ( c as GaldaRelTemplateUIControlLabel == null )
                    {
                        if ( !String.IsNullOrEmpty( c.Field.TableName ) )
                        {                            
                            string value = data.DataTables[c.Field.TableName].Fields[c.Field.Name].Value;
                            c.SetValue( value );                                                        
                        }
                    }
                }
            }
        }
    }
}
