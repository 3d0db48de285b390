/*
 * Probes for an attached signature pad in a fixed order and returns the first pad object found, or
 * null. The order is an AxesCapture device first, then an STPad device queried directly, then
 * STPad on serial ports. Each probe builds its own library object. The STPad probes map device
 * types 11 and 12 to ambir200 and types 1 and 2 to ambir110; any other type makes that probe
 * return null.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Epm.Shared.ElectronicSignature.Properties;
using AxeSign3;
using signotec.STPadLibNet;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public class LookForSignaturePadUtility
    {
        /// <summary>
        /// Each probe that finds a pad also stores it here, and FindSigPad assigns every probe
        /// result to this field, so after FindSigPad it equals the returned value.
        /// </summary>
        public IElectronicSignatureBase _sigPad;

        public LookForSignaturePadUtility()
        {
        }

        public IElectronicSignatureBase FindSigPad()
        {
            _sigPad = CheckElink();

            if (_sigPad != null)
            {
            
                return _sigPad;
            }

            //Check for Ambir USB
            _sigPad = CheckAmbirUsb();

            if (_sigPad != null)
            {
                return _sigPad;
            }

            //Check for Ambir Serial
            _sigPad = CheckAmbirSerial();

            if (_sigPad != null)
            {
                return _sigPad;
            }
            
            return null;
        }

        private IElectronicSignatureBase CheckElink()
        {
            //Test if there is an elink device attached
            try
            {
                // The control state is loaded from ElectronicSignatureForm's resources under the
                // same key that EpadInkSigForm uses for its own control.
                var resources = new System.ComponentModel.ComponentResourceManager(typeof(ElectronicSignatureForm));
                var padController = new AxesCapture();
                padController.CreateControl();
                padController.BeginInit();
                padController.Enabled = true;
                padController.Name = "axPad";
                padController.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axesCapture1.OcxState")));
                padController.EndInit();

                var connectedDevice = padController.ConnectedDevice;

                //if connected device cannot be found return null
                if (connectedDevice == null)
                {
                    // A control that reports no connected device means no pad of this kind, and
                    // the STPad probes run next.
                    return null;
                }
                sigPadModel padModel = sigPadModel.ePadInk;
                _sigPad = new EpadInkSignature(padModel);
                return _sigPad;
            }
            catch (Exception ex)
            {

                // Any exception from building or querying the control is shown in full and treated
                // as no pad, so the later probes still run.
                MessageBox.Show(ex.ToString());
                return null;
            }




        }

        private IElectronicSignatureBase CheckAmbirUsb()
        {
            var stPad = new STPadLib();
            string padName = "";
            int padtype = 0;

            try
            {
                // The count's return value is ignored; only an exception here, or from the info
                // query for device 0, ends the probe.
                stPad.DeviceGetCount();

                // If the query does not fill padtype, it stays 0, matches no branch, and the probe
                // returns null.
                stPad.DeviceGetInfo(ref padName, ref padtype, 0);
            }
            catch (Exception)
            {
                return null;
            }

            //test if device is an 10.1inch ambir pad
            if (padtype == 11 || padtype == 12)
            {
                sigPadModel sigpad = sigPadModel.ambir200;
                _sigPad = new AmbirEsignature(sigpad);
                return _sigPad;
            }
            
            //test if device is an 8inch ambir pad
            if (padtype == 1 || padtype == 2)
            {
                sigPadModel sigpad = sigPadModel.ambir110;
                _sigPad = new AmbirEsignature(sigpad);
                return _sigPad;
            }

            return null;
        }

        private IElectronicSignatureBase CheckAmbirSerial()
        {
            var stPad = new STPadLib();
            String padName = "";
            int padtype = 0;
            // The "all" argument is passed to the port search, and a negative result ends the
            // probe before any device is queried.
            var nError = stPad.DeviceSetComPort("all");

            //first check if there are any pads that are connected
            if (nError < 0)
            {
                return null;
            }

            try
            {
                //get some basic information about the pad
                stPad.DeviceGetInfo(ref padName, ref padtype, 0);
            }
            catch (Exception)
            {
                return null;
            }

            //test if device is an 8inch ambir pad
            if (padtype == 2 || padtype == 1)
            {
                sigPadModel sigpad = sigPadModel.ambir110;
                _sigPad = new AmbirEsignature(sigpad);
                return _sigPad;
            }

            //test if device is an 10.1inch ambir pad
            if (padtype == 12 || padtype == 11)
            {
                sigPadModel sigpad = sigPadModel.ambir200;
                _sigPad = new AmbirEsignature(sigpad);
                return _sigPad;
            }

            return null;
        }
    }
}
