namespace Reflection1
{
    /// <summary>The control's dispatch interface, listed by CReflection1ControlClassClass; no caller uses its members.</summary>
    public interface _IReflectionControl
    {
    }

    /// <summary>The control's class interface, listed by CReflection1ControlClassClass.</summary>
    public interface CReflection1ControlClass : _IReflectionControl
    {
    }
}
