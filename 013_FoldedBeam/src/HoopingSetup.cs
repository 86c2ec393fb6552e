/*
 * Holds a serializable set of beam drawing defaults as public fields, and the constructor gives
 * each field a fixed starting value. Counts and the face number are integers, while settings that
 * look numeric, such as the stirrup count, cover thickness and edge length, are kept as strings.
 */
namespace FoldedBeam
{
    [System.Serializable]
    public class HoopingSetup
    {
        public string ProjectCode;
        public int DefaultRowCount;
        public int DefaultUpperCount;
        public int DefaultLowerCount;
        public int FaceNumber;
        public int AttachmentIndex;
        public string SteelType;
        public string CoverThickness;
        public string StirrupCount;
        public string StirrupSpacing;
        public string SurfaceGrade;
        public string Grade;
        public string EdgeLength;
        /// <summary>
        /// Every string field gets a non-null value here, so a new instance never holds null text;
        /// ProjectCode starts as an empty string.
        /// </summary>
        public HoopingSetup()
        {
            this.ProjectCode = "";
            this.DefaultRowCount = 25;
            this.DefaultUpperCount = 25;
            this.DefaultLowerCount = 25;
            this.FaceNumber = 120;
            this.AttachmentIndex = 0;
            this.SteelType = "标准";
            this.CoverThickness = "自动";
            this.StirrupCount = "3";
            this.StirrupSpacing = "A6@400";
            this.SurfaceGrade = "54-60-300-600-900-1200-1500-600-900-1200-1500-600-900-1200-1500-600-900-1200-1500-600-900-1200-1500-54-60";
            this.Grade = "侧模 5@300(4)";
            this.EdgeLength = "0.7";
        }
    }
}
