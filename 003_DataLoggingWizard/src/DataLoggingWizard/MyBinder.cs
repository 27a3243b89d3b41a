/*
 * Resolves a serialized type name against assemblies already loaded in the current domain,
 * matching on the simple assembly name so that version, culture or key differences are ignored.
 */
using System;
using System.Reflection;
using System.Runtime.Serialization;

namespace DataLoggingWizard
{
    public class MyBinder : SerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            Type typeToDeserialize = null;

            // For each assemblyName/typeName that you want to deserialize to
            // a different type, set typeToDeserialize to the desired type.
            String exeAssembly = assemblyName.Split(',')[0];

            Assembly[] assemblies = System.AppDomain.CurrentDomain.GetAssemblies();
            foreach (Assembly ass in assemblies)
            {
                if (exeAssembly == ass.FullName.Split(',')[0])
                {
                    typeToDeserialize = ass.GetType(typeName);
                    break;
                }
            }

            if (typeToDeserialize == null)
            {
                // Reached when no loaded assembly matched or the match lacks the type. The default
                // lookup may still return null.
                typeToDeserialize = Type.GetType(typeName);
            }
          
            return typeToDeserialize;
        }
    }
}
