/*
 * Declares value types holding only boolean flags and no methods, so nothing here stops several
 * flags in one struct being set together.
 */
namespace AxImages
{
    public struct ScaleData
    {
        public bool bLinear;
        public bool bBilinear;
        public bool bBicubic;
    }

    public struct ColorFlagData
    {
        public bool bIndexed;
        public bool bNearest;
        public bool bGrayscale;
        public bool bUseAlpha;
    }

    public struct MosaicFilterData
    {
        public bool bSimple;
        public bool bAverage;
    }

    public struct FreeRotateData
    {
        public bool bFast;
        public bool bAntialias;
    }

    public struct ShearData
    {
        /// <summary>
        /// Each field holds its own copy of the flag pair, and default-initialized structs start
        /// with every flag false.
        /// </summary>
        public SubType sHorz, sVert;

        public struct SubType
        {
            public bool bFast;
            public bool bAntialias;
        }
    }
}
