namespace ImageGear.ART.Forms
{
    /// <summary>
    /// Provides the additional data for the <see cref="ImGearARTForms.CreateMark"/>.
    /// </summary>
    public class ImGearARTFormsCreateMarkData
    {
        /// <summary>
        /// Built only inside the library; Annotator and MouseArgs are fixed after construction, and
        /// only CustomData can be changed afterwards, by a caller passing its own data through to
        /// mark creation.
        /// </summary>
        internal ImGearARTFormsCreateMarkData(ImGearARTFormsMouseEventArgs mouseArgs, ImGearARTForms annotator, object customData)
        {
            MouseArgs = mouseArgs;
            Annotator = annotator;
            CustomData = customData;
        }

        /// <summary>
        /// Gets the <see cref="ImGearARTForms">ImGearARTForms</see> control.
        /// </summary>
        public ImGearARTForms Annotator { get; private set; }

        /// <summary>
        /// Gets the <see cref="ImGearARTFormsMouseEventArgs">mouse data.</see>
        /// </summary>
        public ImGearARTFormsMouseEventArgs MouseArgs { get; private set; }
        /// <summary>
        /// Gets or sets the object that can be used to pass custom data.
        /// </summary>
        public object CustomData { get; set; }
    }
}
