/*
 * Reads or writes a property by a dotted path through reflection, getting the value of each
 * segment but the last and acting on the last one; for "A.B" it gets A, then sets or reads B on
 * that object.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods
{
    public static class ObjectExtensionMethods
    {
        public static void SetPropertyValue(this object obj, string propertyName, string propertyValue)
        {
            string[] propertyArr = propertyName.Split('.');
            object finalClass = obj;
            if (propertyArr.Length > 1)
            {
                for (int i = 0; i < propertyArr.Length - 1; i++)
                {
                    finalClass = finalClass.GetType().GetProperty(propertyArr[i]).GetValue(finalClass, null);
                }
            }
            propertyName = propertyArr[propertyArr.Length - 1];
            // An unknown final name is skipped silently, but the target property must accept a
            // string or SetValue throws; every earlier segment must exist and be non-null.
            finalClass.GetType().GetProperty(propertyName)?.SetValue(finalClass, propertyValue);
        }

        public static string GetPropertyValue(this object obj, string propertyName)
        {
            string[] propertyArr = propertyName.Split('.');
            object finalClass = obj;
            if (propertyArr.Length > 1)
            {
                for (int i = 0; i < propertyArr.Length - 1; i++)
                {
                    finalClass = finalClass.GetType().GetProperty(propertyArr[i]).GetValue(finalClass, null);
                }
            }
            propertyName = propertyArr[propertyArr.Length - 1];
            return finalClass.GetType().GetProperty(propertyName)?.GetValue(finalClass, null)?.ToString();
        }

    }
}
