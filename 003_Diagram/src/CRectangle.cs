/*
 * Places shapes as CCircle does; only NewShape's return differs.
 */
namespace Diagram
{
    /// <summary>
    /// 矩形工具：与画圆相同的两次单击，两点为矩形的对角。
    /// </summary>
    public class CRectangle : CCircle
    {
        protected override ShapeBase NewShape()
        {
            return new SRectangle();
        }
    }
}
