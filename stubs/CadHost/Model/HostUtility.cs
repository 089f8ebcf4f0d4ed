// Stand-in for the host's user input object (AcadUtility, ZcadUtility): points, entity picks,
// strings and numbers, answered from standard input (Prompts). A point is "x,y[,z]"; an entity
// pick is the entity's handle, optionally followed by the picked point.
using System;
using System.Globalization;
using System.Linq;

namespace CadHost
{
    public class HostUtility : ZWCAD.ZcadUtility
    {
        internal static readonly HostUtility Instance = new HostUtility();

        public object GetPoint(object Point = null, object Prompt = null)
        {
            return Geometry.Parse(Prompts.Ask(Prompt as string).Trim().Replace(' ', ','));
        }

        public void GetEntity(out object Object, out object PickedPoint, object Prompt = null)
        {
            string[] answer = Prompts.Ask(Prompt as string).Trim().Split(new[] { ' ' }, 2, StringSplitOptions.RemoveEmptyEntries);
            Drawing d = Drawing.Current;
            Entity e = d.Items.FirstOrDefault(x => string.Equals(x.Handle, answer.FirstOrDefault(), StringComparison.OrdinalIgnoreCase));
            if (e == null) throw new System.Runtime.InteropServices.COMException("No entity picked");
            Object = e;
            PickedPoint = answer.Length > 1 ? Geometry.Parse(answer[1].Trim().Replace(' ', ',')) : e.PointAt(0);
        }

        public string GetString(int HasSpaces, object Prompt = null)
        {
            return Prompts.Ask(Prompt as string);
        }

        public int GetInteger(object Prompt = null)
        {
            return int.Parse(Prompts.Ask(Prompt as string), CultureInfo.InvariantCulture);
        }
    }
}
