// Stand-in for the user at a CAD prompt: the answers come, one a line and in order, from the plain
// text file named by the environment variable CADSTANDIN_INPUT. An empty queue answers as Esc does (null).
using System;
using System.Globalization;
using System.IO;
using System.Linq;

namespace CadStandIn
{
    public static class InputQueue
    {
        static string[] lines;
        static int pos;

        /// <summary>The point of the last "pick x,y" answer read by NextEntityHandle (null after a handle).</summary>
        public static double[] LastPick;

        /// <summary>Rereads the file and starts again at its first line.</summary>
        public static void Reset()
        {
            var f = Environment.GetEnvironmentVariable("CADSTANDIN_INPUT");
            lines = !string.IsNullOrEmpty(f) && File.Exists(f) ? File.ReadAllLines(f) : new string[0];
            pos = 0;
        }

        /// <summary>The next answer, or null when the queue is empty (the user pressed Esc).</summary>
        public static string Next()
        {
            if (lines == null) Reset();
            return pos < lines.Length ? lines[pos++] : null;
        }

        /// <summary>Puts the last answer back (a prompt that reads it again in another form).</summary>
        public static void Back() { if (pos > 0) pos--; }

        /// <summary>The next answer read as "x,y[,z]", or null (Esc).</summary>
        public static double[] NextPoint()
        {
            var s = Next();
            if (s == null) return null;
            var p = s.Split(',').Select(t => double.Parse(t.Trim(), CultureInfo.InvariantCulture)).ToList();
            if (p.Count < 2 || p.Count > 3) throw new FormatException("Not a point: " + s);
            if (p.Count == 2) p.Add(0);
            return p.ToArray();
        }

        /// <summary>The next answer as an entity handle: a handle, or "pick x,y" (the entity nearest that point); null (Esc).</summary>
        public static string NextEntityHandle()
        {
            var s = Next();
            if (s == null) return null;
            s = s.Trim();
            LastPick = null;
            if (!s.StartsWith("pick ", StringComparison.OrdinalIgnoreCase)) return s;
            var xy = s.Substring(5).Split(',').Select(t => double.Parse(t.Trim(), CultureInfo.InvariantCulture)).ToArray();
            LastPick = new[] { xy[0], xy[1], xy.Length > 2 ? xy[2] : 0 };
            var best = Drawing.Entities.Where(e => e.Visible).OrderBy(e => Distance(e, xy[0], xy[1])).FirstOrDefault();
            return best == null ? null : best.Handle;
        }

        static double Distance(CadEntity e, double x, double y)
        {
            var c = e.Coords;
            int n = c.Length / 3;
            if (n == 0) return double.MaxValue;
            if (e.Type == "CIRCLE") return Math.Abs(Math.Sqrt(Sq(c[0] - x) + Sq(c[1] - y)) - e.Radius);
            double best = Math.Sqrt(Sq(c[0] - x) + Sq(c[1] - y));
            int segs = e.Closed || e.Type == "3DFACE" ? n : n - 1;
            for (int i = 0; i < segs; i++)
            {
                int j = (i + 1) % n;
                double ax = c[3 * i], ay = c[3 * i + 1], bx = c[3 * j], by = c[3 * j + 1], dx = bx - ax, dy = by - ay, l = dx * dx + dy * dy;
                double t = l == 0 ? 0 : Math.Max(0, Math.Min(1, ((x - ax) * dx + (y - ay) * dy) / l));
                best = Math.Min(best, Math.Sqrt(Sq(ax + t * dx - x) + Sq(ay + t * dy - y)));
            }
            return best;
        }

        static double Sq(double v) { return v * v; }
    }
}
