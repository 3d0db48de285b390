/*
 * Wraps a Dravonix.Symphonia3 MessageFactory that is built the first time SymphoniaFactory is
 * read, loading an HL7 definition embedded in this assembly. It also validates message elements.
 * ValidateMessage collects every validation error except a filtered group into one text and throws
 * a single Exception when any remain.
 */
using System;
using Dravonix.Symphonia3;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    public class Symphonia
    {
        private MessageFactory symphoniaFactory;

        public void ValidateMessage ( IMessageElement extMsg )
        {
            string errorDetail = "";
            System.Collections.IList validationError = extMsg.ValidateWithErrorsOnly ();
            foreach ( IValidationError error in validationError )
            {
                // An error is skipped only when its number is 1003 or 1004 and, in addition, the
                // three characters starting at index 9 of its text, uppercased, begin with Z.
                // Every other error is kept.
                if ( ( !error.ErrorNumber.Equals ( 1004 ) && !error.ErrorNumber.Equals ( 1003 ) ) || ( !error.Error.Substring (9,3).ToUpper ().StartsWith ( "Z") && !error.Error.Substring (9,3).ToUpper ().StartsWith ("\nZ") ) )
                {
                    errorDetail += error.Error + " in Path: " + error.Path + "\r\n";
                }
            }
            if ( !string.IsNullOrEmpty (errorDetail))
            {
                throw (new Exception ( "Validation Errors:\r\n "+ errorDetail ));
            }
        }

        public MessageFactory SymphoniaFactory
        {
            get
            {
                if (symphoniaFactory == null )
                {
                    InitSymphonia ();
                }
                return symphoniaFactory;
            }
        }

        private void InitSymphonia ()
        {
            symphoniaFactory = new MessageFactory ();
            // Load up the definition file. It is hopefully one of our own.
            string[] resources = System.Reflection.Assembly.GetAssembly ( typeof ( Symphonia ) ).GetManifestResourceNames ();

            foreach ( string resource in resources )
            {
                // Only the first resource whose name ends with this file name is loaded, and the
                // loop stops there. If no resource matches, IsDefinitionLoaded stays false and the
                // check below throws.
                if ( resource.EndsWith ( "HL7v25_Eg.pcf" ) )
                {
                    symphoniaFactory.LoadDefinition ( System.Reflection.Assembly.GetAssembly ( typeof ( Symphonia ) ).GetManifestResourceStream ( resource ) );
                    symphoniaFactory.SetOption ( "http://www.symphonia3.com/edi/replaceCRLFWithSegmentSeparator", true );
                    break;
                }
            }
            if ( symphoniaFactory.IsDefinitionLoaded == false )
            {
                throw ( new Exception ( "Unable to load symphonia definition file" ) );
            }
        }
    }
}
