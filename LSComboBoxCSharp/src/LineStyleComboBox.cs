/*
 * Paints a combo box whose first five items each appear as a 2-pixel black horizontal line in a
 * different dash pattern rather than as text. The constructor switches on owner drawing, so the
 * control calls OnDrawItem for each item, and OnDrawItem picks the pattern from the item's index.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows;
using System.Windows.Forms;

namespace LSComboBoxCSharp
{
    public class LineStyleComboBox : ComboBox
    {
        public LineStyleComboBox()
        {
            // An owner-draw mode is needed for the override below to run at all.
            this.DrawMode = DrawMode.OwnerDrawVariable;
            // DropDownList blocks typed text, so the closed box shows only the drawn selection.
            this.DropDownStyle = ComboBoxStyle.DropDownList;
        }
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            // Each line is inset 10 pixels from both sides and drawn 10 pixels below the top; for
            // example, bounds with Left 0, Right 120 and Y 40 give a line from (10,50) to
            // (110,50).
            Point lineStart = new Point(e.Bounds.Left + 10, e.Bounds.Y + 10);
            Point lineEnd = new Point(e.Bounds.Right - 10, e.Bounds.Y + 10);
            // Index 0 is solid, 1 dotted, 2 dashed, 3 dash-dot and 4 dash-dot-dot.
            switch (e.Index)
            {
                case 0:
                    using (Pen pen = new Pen(Color.Black, 2F))
                    {
                        e.Graphics.DrawLine(pen, lineStart, lineEnd);
                    }
                    break;
                case 1:
                    using (Pen pen = new Pen(Color.Black, 2F))
                    {
                        pen.DashStyle = DashStyle.Dot;
                        e.Graphics.DrawLine(pen, lineStart, lineEnd);
                    }
                    break;
                case 2:
                    using (Pen pen = new Pen(Color.Black, 2F))
                    {
                        pen.DashStyle = DashStyle.Dash;
                        e.Graphics.DrawLine(pen, lineStart, lineEnd);
                    }
                    break;
                case 3:
                    using (Pen pen = new Pen(Color.Black, 2F))
                    {
                        pen.DashStyle = DashStyle.DashDot;
                        e.Graphics.DrawLine(pen, lineStart, lineEnd);
                    }
                    break;
                case 4:
                    using (Pen pen = new Pen(Color.Black, 2F))
                    {
                        pen.DashStyle = DashStyle.DashDotDot;
                        e.Graphics.DrawLine(pen, lineStart, lineEnd);
                    }
                    break;
                // Any other index, including -1 when no item applies, gets only the background.
                default:
                    break;
            }
        }
    }
}
