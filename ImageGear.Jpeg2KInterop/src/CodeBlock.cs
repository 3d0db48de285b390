using System;

namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Summary description for CodeBlock.
    /// </summary>
    internal class CodeBlock : NativeObjectBase
    {
        /// <summary>
        /// This wrapper binds to IGJPEG2K14w.dll, not the igjpeg2k17nu.dll used by NativeResource2,
        /// so both must be present for these properties to work.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("IGJPEG2K14w.dll", EntryPoint = "KduBlock_get_K_max_prime")]
        private static extern int GetKMaxPrime(global::System.IntPtr p0);
        [System.Runtime.InteropServices.DllImport("IGJPEG2K14w.dll", EntryPoint = "KduBlock_get_missing_msbs")]
        private static extern int GetMissingMsbs(global::System.IntPtr p0);
        [System.Runtime.InteropServices.DllImport("IGJPEG2K14w.dll", EntryPoint = "KduBlock_get_num_passes")]
        private static extern int GetNumPasses(global::System.IntPtr p0);

        // public construction

        /// <summary>
        /// Default constructor
        /// </summary>
        public CodeBlock() : base()
        {
        }

        // Overridden methods

        /// <summary>
        ///  deletes the native object
        /// </summary>
        protected override void DeleteNativeObject()
        {

        }

        // public properties

        public int KMaxPrime
        {
            // Any exception from the native call goes to CheckException(e) and the getter returns 0, so 0 may
            // mean either a real value or a failed call.
            get
            {
                int kmax_prime = 0;
                try
                {
                    kmax_prime = GetKMaxPrime(NativeObject);
                }
                catch (System.Exception e)
                {
                    CheckException(e);
                }
                return kmax_prime;
            }
        } // KMaxPrime

        /// <summary>
        /// Same pattern as KMaxPrime: a failed call reports through CheckException(e) and yields 0.
        /// </summary>
        public int MissingMsbs
        {
            get
            {
                int missing_msbs = 0;
                try
                {
                    missing_msbs = GetMissingMsbs(NativeObject);
                }
                catch (System.Exception e)
                {
                    CheckException(e);
                }
                return missing_msbs;
            }
        } // MissingMsbs

        /// <summary>
        /// Same pattern as KMaxPrime: a failed call reports through CheckException(e) and yields 0.
        /// </summary>
        public int NumPasses
        {
            get
            {
                int num_passes = 0;
                try
                {
                    num_passes = GetNumPasses(NativeObject);
                }
                catch (System.Exception e)
                {
                    CheckException(e);
                }
                return num_passes;
            }
        } // NumPasses

    } // class CodeBlock
} // namespace ImageGear.Jpeg2KInterop
