/*
 * Names the two dash styles a connection line can take, Solid or Dashed.
 */
using System;

namespace DiagramDesigner
{
    [Serializable]
    public enum StrokeDashStyleEnum
    {
        Solid, Dashed
    }
}
