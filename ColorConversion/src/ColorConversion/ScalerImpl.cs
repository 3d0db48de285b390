namespace ColorConversion {
    //\cond Internal
    internal class ScalerImpl : ScalerBase {
    }
    //\endcond
}
