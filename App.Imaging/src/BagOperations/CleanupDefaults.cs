/*
 * Holds named integer and double values as public constants, with Background, Foreground, Ignore
 * and Noise given the distinct codes 0 to 3.
 */
namespace BagOperations
{
    internal class CleanupDefaults
    {
        public const int Background = 0;
        public const int Foreground = 1;
        public const int Ignore = 2;
        public const int Noise = 3;
        public const int MaxValue = 255;
        public const int MinRunLength = 3;
        public const int MinHeight = 3;
        public const int Step = 1;
        public const int Window = 20;
        public const int Threshold = 6;
        public const int Radius = 2;
        public const int Spacing = 5;
        public const int Margin = 5;
        public const double ScaleFactor = 1.1;
        public const double DoubleOne = 2.0;
        public const int Iterations = 5;
        public const int Passes = 2;
        public const int Tolerance = 2;
    }
}
