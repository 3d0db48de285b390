namespace ColorConversion {
    //\cond Internal
    internal class ScalerBase {
    }
    //\endcond
}
