/*
 * Abstract base whose subclasses handle mouse down and move, holding a DrawDiagram reference and a
 * counter starting at zero.
 */
using System.Windows.Forms;

namespace Diagram
{
    public abstract class CreateBase
    {
        public DrawDiagram form;
        public int count;
        public abstract void MouseDown(MouseEventArgs e);
        public abstract void MouseMove(MouseEventArgs e);
        protected CreateBase()
        {
            count = 0;
        }
    }
}
