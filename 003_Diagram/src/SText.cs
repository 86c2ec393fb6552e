/*
 * Draw rebuilds str from num, so num 1 gives 'A' (65) plus "0", "A0", and num 3 gives "C0"; it
 * measures both characters but shows value when set, else only the letter. ContainsPoint only
 * selects, leaving drawBordor and isEdited untouched, so no border or edit follows.
 */
using System.Drawing;

namespace Diagram
{
    /// <summary>
    /// 数据标注：按次序编号 num（A、B、C……），str 为标注字样，value 为已填的数据。
    /// 与文字一样以 pointList[0] 为左上角整体移动，但不进入编辑。
    /// </summary>
    public class SText : SInput
    {
        public int num;
        public string value = "";

        /// <summary>
        /// 画标注：有数据时显示数据，否则显示字母
        /// </summary>
        public override void Draw(Graphics g)
        {
            // 字母后补一位数字宽度，与 SetShapes 还原位置时量取的宽度相同
            str = (char)(num + 64) + "0";
            Font f = new Font("宋体", 27, FontStyle.Bold);
            textRect = new Rectangle(pointList[0], Size.Ceiling(g.MeasureString(str, f)));
            g.DrawString(value == "" ? str.Substring(0, 1) : value, f, isSelected ? Brushes.Red : Brushes.Blue, pointList[0]);
            f.Dispose();
        }

        /// <summary>
        /// 单击在标注范围内则选中
        /// </summary>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            if (textRect.Contains(point)) isSelected = true;
            return textRect.Contains(point);
        }
    }
}
