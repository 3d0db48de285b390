/*
 * Maps a color filter array layout to small channel indices, then works out which nearby pixel
 * offsets carry each channel around one position. ColorFilterPattern builds Matrix in one of two
 * ways: from an explicit grid of ImGearCFAColor values, or from a fixed table chosen by an
 * ImGearCFAPattern value. Either way it records ChannelCount as 3 or 4 and sets Rows and Columns
 * from the finished Matrix. GetPatternValue reads Matrix with wrap-around, so callers may step
 * just outside the tile. PatternNeighborhood reads ChannelCount and GetPatternValue from a built
 * pattern, scans a 3x3 window, and turns the matching cells into linear offsets.
 */
using ImageGear.Processing;

namespace ColorConversion {
    internal class ColorFilterPattern {
        /// <summary>
        /// 3 for red, green and blue tiles; 4 once any cyan cell or a four-color named pattern is
        /// seen. PatternNeighborhood sizes its outer array by it.
        /// </summary>
        public int ChannelCount;
        /// <summary>
        /// One channel index per tile cell, indexed [row, column]; Rows and Columns copy its
        /// dimensions at the end of either constructor.
        /// </summary>
        public int[,] Matrix;
        public int Columns;
        public int Rows;

        /// <summary>
        /// Red gives 0, green 1, blue 2; any other color falls through to 0, the same index as red.
        /// </summary>
        private int GetRgbIndex(ImGearCFAColor color) {
            switch (color) {
                case ImGearCFAColor.Blue:
                    return 2;
                case ImGearCFAColor.Green:
                    return 1;
                case ImGearCFAColor.Red:
                    return 0;
            }
            return 0;
        }

        /// <summary>
        /// Yellow gives 3, magenta 1, cyan 2; green and every other color end at 0.
        /// </summary>
        private int GetCmygIndex(ImGearCFAColor color) {
            switch (color) {
                case ImGearCFAColor.Yellow:
                    return 3;
                case ImGearCFAColor.Magenta:
                    return 1;
                case ImGearCFAColor.Cyan:
                    return 2;
            }
            if (color != ImGearCFAColor.Green) {
                return 0;
            }
            return 0;
        }

        /// <summary>
        /// Used for four-channel grids that also contain default(ImGearCFAColor) cells. Blue gives
        /// 2, cyan 1, green 3, and every other value, including the default, gives 0.
        /// </summary>
        private int GetMixedIndex(ImGearCFAColor color) {
            if (color != ImGearCFAColor.Blue) {
                switch (color) {
                    case ImGearCFAColor.Cyan:
                        return 1;
                    case ImGearCFAColor.Green:
                        return 3;
                }
                if (color != default(ImGearCFAColor)) {
                    return 0;
                }
                return 0;
            }
            return 2;
        }

        public ColorFilterPattern(ImGearCFAColor[,] pattern) {
            // The first dimension of pattern is taken as rows and the second as columns.
            int rows = pattern.GetLength(0);
            int columns = pattern.GetLength(1);
            Matrix = new int[rows, columns];
            ChannelCount = 3;
            int j, k;
            // A single cyan cell anywhere switches to four channels. The break leaves only the
            // inner loop, but once ChannelCount is set to 4 it stays 4.
            for (j = 0; j < rows; j++) {
                for (k = 0; k < columns; k++) {
                    if (pattern[j, k] == ImGearCFAColor.Cyan) {
                        ChannelCount = 4;
                        break;
                    }
                }
            }
            // Mode 0 maps cells with GetRgbIndex and mode 1 with GetCmygIndex; mode 2, chosen
            // below, uses GetMixedIndex.
            int mode = ChannelCount == 3 ? 0 : 1;
            // Mode 2 applies only when the grid is four-channel and at least one cell equals
            // default(ImGearCFAColor).
            for (int m = 0; m < rows; m++) {
                for (int n = 0; n < columns; n++) {
                    if (ChannelCount == 4 && pattern[m, n] == default(ImGearCFAColor)) {
                        mode = 2;
                    }
                }
            }
            for (int row = 0; row < rows; row++) {
                for (int column = 0; column < columns; column++) {
                    int index;
                    switch (mode) {
                        case 1:
                            index = this.GetCmygIndex(pattern[row, column]);
                            break;
                        case 0:
                            index = this.GetRgbIndex(pattern[row, column]);
                            break;
                        default:
                            index = this.GetMixedIndex(pattern[row, column]);
                            break;
                    }
                    Matrix[row, column] = index;
                }
            }
            Rows = Matrix.GetLength(0);
            Columns = Matrix.GetLength(1);
        }

        /// <summary>
        /// Each named pattern has a fixed index table, counted in rows by columns. The
        /// three-channel tables are 2x2; the four-channel tables are 2x2, 4x2 or 8x2.
        /// </summary>
        public ColorFilterPattern(ImGearCFAPattern Pattern) {
            switch (Pattern) {
                case ImGearCFAPattern.BG_GR:
                    Matrix = new int[,]
                    {
                {
                    2,
                    1
                },
                {
                    1,
                    0
                }
                    };
                    ChannelCount = 3;
                    break;
                case ImGearCFAPattern.GR_BG:
                    Matrix = new int[,]
                    {
                {
                    1,
                    0
                },
                {
                    2,
                    1
                }
                    };
                    ChannelCount = 3;
                    break;
                case ImGearCFAPattern.GB_RG:
                    Matrix = new int[,]
                    {
                {
                    1,
                    2
                },
                {
                    0,
                    1
                }
                    };
                    ChannelCount = 3;
                    break;
                case ImGearCFAPattern.RG_GB:
                    Matrix = new int[,]
                    {
                {
                    0,
                    1
                },
                {
                    1,
                    2
                }
                    };
                    ChannelCount = 3;
                    break;
                case ImGearCFAPattern.GM_YC:
                    Matrix = new int[,]
                    {
                {
                    3,
                    1
                },
                {
                    2,
                    0
                }
                    };
                    ChannelCount = 4;
                    break;
                case ImGearCFAPattern.GM_CY_MG_CY:
                    Matrix = new int[,]
                    {
                {
                    3,
                    1
                },
                {
                    0,
                    2
                },
                {
                    1,
                    3
                },
                {
                    0,
                    2
                }
                    };
                    ChannelCount = 4;
                    break;
                case ImGearCFAPattern.CY_GM_CY_MG:
                    Matrix = new int[,]
                    {
                {
                    0,
                    2
                },
                {
                    3,
                    1
                },
                {
                    0,
                    2
                },
                {
                    1,
                    3
                }
                    };
                    ChannelCount = 4;
                    break;
                case ImGearCFAPattern.CY_MG_YC_GM_CY_GM_YC_MG:
                    Matrix = new int[,]
                    {
                {
                    0,
                    2
                },
                {
                    1,
                    3
                },
                {
                    2,
                    0
                },
                {
                    3,
                    1
                },
                {
                    0,
                    2
                },
                {
                    3,
                    1
                },
                {
                    2,
                    0
                },
                {
                    1,
                    3
                }
                    };
                    ChannelCount = 4;
                    break;
                case ImGearCFAPattern.YC_MG_CY_GM_YC_GM_CY_MG:
                    Matrix = new int[,]
                    {
                {
                    2,
                    0
                },
                {
                    1,
                    3
                },
                {
                    0,
                    2
                },
                {
                    3,
                    1
                },
                {
                    2,
                    0
                },
                {
                    3,
                    1
                },
                {
                    0,
                    2
                },
                {
                    1,
                    3
                }
                    };
                    ChannelCount = 4;
                    break;
            }
            // A pattern value not listed above leaves Matrix null, so reading its length here
            // throws NullReferenceException.
            Rows = Matrix.GetLength(0);
            Columns = Matrix.GetLength(1);
        }

        /// <summary>
        /// Wraps both coordinates into the tile. With 2 rows, row -1 becomes (2 - 1) % 2 = 1 and
        /// row 3 becomes 5 % 2 = 1. A coordinate below minus the dimension stays negative and
        /// indexes out of range.
        /// </summary>
        public int GetPatternValue(int row, int column) {
            int rows = Matrix.GetLength(0);
            int columns = Matrix.GetLength(1);
            return Matrix[(rows + row) % rows, (columns + column) % columns];
        }
    }

    internal class PatternNeighborhood {
        public int[][] NeighborOffsets;

        /// <summary>
        /// col is passed as the first (row) coordinate to GetPatternValue and raw as the second.
        /// offset is the linear step for one unit of that first coordinate.
        /// </summary>
        public PatternNeighborhood(ColorFilterPattern rawpattern, int col, int raw, int offset, int bayerGreenSplit) {
            this.NeighborOffsets = new int[rawpattern.ChannelCount][];
            for (int channel = 0; channel < rawpattern.ChannelCount; channel++) {
                // If the center already has this channel and bayerGreenSplit is 0, the only offset
                // is 0. Otherwise the 3x3 window is searched, and with a nonzero split that search
                // also picks up the center itself when it matches.
                if (rawpattern.GetPatternValue(col, raw) == channel && bayerGreenSplit == 0) {
                    this.NeighborOffsets[channel] = new int[1];
                    this.NeighborOffsets[channel][0] = 0;
                }
                else {
                    // Two passes over the window: the first counts matches to size the array, the
                    // second fills it in the same order. A channel absent from the window
                    // therefore gets an empty array.
                    int count = 0;
                    for (int j = -1; j <= 1; j++) {
                        for (int k = -1; k <= 1; k++) {
                            if (rawpattern.GetPatternValue(j + col, k + raw) == channel) {
                                count++;
                            }
                        }
                    }
                    this.NeighborOffsets[channel] = new int[count];
                    count = 0;
                    for (int l = -1; l <= 1; l++) {
                        for (int m = -1; m <= 1; m++) {
                            if (rawpattern.GetPatternValue(l + col, m + raw) == channel) {
                                // Example with offset 100: the cell at l = -1, m = 1 is stored as
                                // -100 + 1 = -99. Entries appear with l as the outer loop and m as
                                // the inner.
                                this.NeighborOffsets[channel][count++] = offset * l + m;
                            }
                        }
                    }
                }
            }
        }
    }
}
