/*
 * Exposes the recognition engine's image preprocessing settings as properties. Nothing is stored
 * in the object: each getter asks the engine through the shared
 * ImGearRecOutputManager.engineHandle and each setter writes straight to it, with the returned
 * status passed to RecognitionErrors.ThrowOnError. Because the handle is shared, every instance
 * reads and changes the same engine-wide settings.
 */
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
    public sealed class ImGearRecPreprocessingSettings
    {
        /// <summary>
        /// Internal, so instances are created only inside this library.
        /// </summary>
        internal ImGearRecPreprocessingSettings() { }

        public ImGearRecDeskewMode DeskewMode
        {
            get
            {
                // The engine writes the current mode through the out parameter, and ThrowOnError
                // checks the status before the value is returned.
                ImGearRecDeskewMode mode = ImGearRecDeskewMode.NO;
                int status = NativeRecognition.kRecGetImgDeskew(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgDeskew(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        public bool DespeckleMode
        {
            get
            {
                int isInUse = 0;
                int status = NativeRecognition.kRecGetImgDespeckleMode(ImGearRecOutputManager.engineHandle, out isInUse);
                RecognitionErrors.ThrowOnError(status);

                // Any nonzero value from the engine reads as true.
                return (isInUse != 0);
            }
            set
            {
                // true is sent as -1 and false as 0; because the getter accepts any nonzero value,
                // setting true reads back as true.
                int status = NativeRecognition.kRecSetImgDespeckleMode(ImGearRecOutputManager.engineHandle, (value ? -1 : 0));
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Read and written through the engine's image inversion calls.
        /// </summary>
        public ImGearRecInvertMode InversionMode
        {
            get
            {
                ImGearRecInvertMode mode = ImGearRecInvertMode.NO;
                int status = NativeRecognition.kRecGetImgInvert(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgInvert(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Read and written through the engine's image rotation calls.
        /// </summary>
        public ImGearRecOrientationMode OrientationMode
        {
            get
            {
                ImGearRecOrientationMode mode = ImGearRecOrientationMode.NO;
                int status = NativeRecognition.kRecGetImgRotation(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgRotation(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Read and written through the engine's conversion mode calls.
        /// </summary>
        public ImGearRecReductionMode PrimaryReductionMode
        {
            get
            {
                ImGearRecReductionMode mode = ImGearRecReductionMode.NO;
                int status = NativeRecognition.kRecGetImgConvMode(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgConvMode(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Shares its enum with PrimaryReductionMode but maps to the engine's binarization mode
        /// calls.
        /// </summary>
        public ImGearRecReductionMode SecondaryReductionMode
        {
            get
            {
                ImGearRecReductionMode mode = ImGearRecReductionMode.NO;
                int status = NativeRecognition.kRecGetImgBinarizationMode(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgBinarizationMode(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// No range is checked here; the value is passed on unchanged, and the status the engine
        /// returns decides whether the setter throws.
        /// </summary>
        public int ReductionBrightness
        {
            get
            {
                int reductionBrightness = 0;
                int status = NativeRecognition.kRecGetImgBrightness(ImGearRecOutputManager.engineHandle, out reductionBrightness);
                RecognitionErrors.ThrowOnError(status);

                return reductionBrightness;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgBrightness(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Like ReductionBrightness, passed to the engine unchanged with no range check here.
        /// </summary>
        public int ReductionThreshold
        {
            get
            {
                int threshold = 0;
                int status = NativeRecognition.kRecGetImgThreshold(ImGearRecOutputManager.engineHandle, out threshold);
                RecognitionErrors.ThrowOnError(status);

                return threshold;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgThreshold(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Read and written through the engine's resolution enhancement calls.
        /// </summary>
        public ImGearRecResEnhancementMode ResEnhancementMode
        {
            get
            {
                ImGearRecResEnhancementMode mode = ImGearRecResEnhancementMode.NO;
                int status = NativeRecognition.kRecGetImgResolEnhancement(ImGearRecOutputManager.engineHandle, out mode);
                RecognitionErrors.ThrowOnError(status);

                return mode;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgResolEnhancement(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }

        /// <summary>
        /// Read and written through the engine's slope calls, with the integer passed through
        /// unchanged.
        /// </summary>
        public int SkewAmount
        {
            get
            {
                int skewAmount = 0;
                int status = NativeRecognition.kRecGetImgSlope(ImGearRecOutputManager.engineHandle, out skewAmount);
                RecognitionErrors.ThrowOnError(status);

                return skewAmount;
            }
            set
            {
                int status = NativeRecognition.kRecSetImgSlope(ImGearRecOutputManager.engineHandle, value);
                RecognitionErrors.ThrowOnError(status);
            }
        }
    }
}
