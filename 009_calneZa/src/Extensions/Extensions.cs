using System;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Threading;
using calneZa.Attributes;
using calneZa.Containers;

namespace calneZa.Extensions
{
    public static class DispatcherExtensions
    {
        /// <summary>Runs the action at once on the dispatcher's thread, else through Invoke.</summary>
        public static void InvokeIfNecessary(this Dispatcher dispatcher, Action action)
        {
            if (dispatcher.CheckAccess())
                action();
            else
                dispatcher.Invoke(action);
        }
    }

    public static class EnumExtensions
    {
        /// <summary>The value's [Description] text, or its name when it has none.</summary>
        public static string GetDescriptionAttribute(this Enum value)
        {
            FieldInfo field = value.GetType().GetField(value.ToString());
            DescriptionAttribute description = field?.GetCustomAttribute<DescriptionAttribute>();
            return description != null ? description.Description : value.ToString();
        }

        /// <summary>True when the merge field is marked [MergeFieldHidden].</summary>
        public static bool IsMergeFieldHidden(this MergeFieldType value)
        {
            FieldInfo field = value.GetType().GetField(value.ToString());
            return field?.GetCustomAttribute<MergeFieldHidden>() != null;
        }
    }
}
