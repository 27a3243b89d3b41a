/*
 * Supplies data records and design-time type converters for parameter identifiers.
 * ParameterValue_ID ties an engineering-value string and an internal integer to a parameter and a
 * linked parameter, and ParameterName_ID pairs a parameter with a name. Parameter_TypeConverter
 * renders a ParameterID as "port, #number, type" text or as a constructor call, rebuilds it from
 * edited sub-properties, and parses the text back. It hands the type part to
 * ParameterType_TypeConverter, which maps the enum to and from member names. Its one piece of
 * state is the ParameterID-named type last met in ConvertTo, which later InstanceDescriptor and
 * parsing calls then use instead of the local class.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Collections.Generic;
using System.Reflection;

namespace DataEngineering
{
    #region EngValueID_ID

    /// <summary>
    /// Pairs a parameter with one of its values in both forms. Every field is set once by the
    /// constructor and exposed read-only.
    /// </summary>
    public class ParameterValue_ID
    {
        private ParameterID m_parameterID;
        private int m_internalValue;
        private string m_engineeringValue;
        private ParameterID m_parameterLink;

        /*********************** Properties ******************************/
        public ParameterID ParameterID
        {
            get { return m_parameterID; }
        }

        public int InternalValue
        {
            get { return m_internalValue; }
        }

        public string EngineeringValue
        {
            get { return m_engineeringValue; }
        }

        public ParameterID ParameterLink
        {
            get { return m_parameterLink; }
        }

       /*********************** Constructors ******************************/
        public ParameterValue_ID(ParameterID parameterID, string strEngValue, int nInternalValue, ParameterID parameterLink)
        {
            m_parameterID = parameterID;
            m_engineeringValue = strEngValue;
            m_internalValue = nInternalValue;
            m_parameterLink = parameterLink;
        }
    }

    #endregion

    #region RadioParameterName
    public class ParameterName_ID
    {
        private ParameterID m_parameterID;
        private string m_Name;

        /*********************** Properties ******************************/
        public ParameterID ParameterID
        {
            get { return m_parameterID; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        /*********************** Constructors ******************************/
        public ParameterName_ID(ParameterID parameterID, string name)
        {
            m_parameterID = parameterID;
            m_Name = name;
        }
    }
    #endregion

    #region RadioPort_ID_Converter

    // ParameterID type converter class
    public sealed class Parameter_TypeConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Set only in ConvertTo when a foreign type named ParameterID is met, and kept for the
        /// life of this converter instance. While it is non-null, it replaces ParameterID in
        /// InstanceDescriptor output and in ConvertFromString.
        /// </summary>
        private Type m_parameterIDType;

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            if (destinationType == typeof(string) || destinationType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destinationType);
        }

        // Parameter attribute property types provider
        public override bool GetCreateInstanceSupported(ITypeDescriptorContext context)
        {
            // Returning true makes a property grid rebuild the whole object through CreateInstance
            // after a sub-property edit, instead of setting that property on the existing object.
            return true;
        }

        // Parameter attribute property types constructor
        public override object CreateInstance(ITypeDescriptorContext context, System.Collections.IDictionary propertyValues)
        {
            // The dictionary holds the current sub-property values keyed by property name. Port
            // and Number must be ints, and Diagnostic and Virtual must be bools, for these casts
            // to succeed.
            int nPort = (int)propertyValues["Port"];
            int nNumber = (int)propertyValues["Number"];
            bool bDiagnostic = (bool)propertyValues["Diagnostic"];
            bool bVirtual = (bool)propertyValues["Virtual"];
            
            return new ParameterID(nPort, nNumber,bDiagnostic,bVirtual);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            ParameterID parameterID = value as ParameterID;
            // Handles an object whose type is named ParameterID but is not this ParameterID class,
            // for instance the same class loaded from another assembly. Its values are copied into
            // a local ParameterID through reflection.
            if ((parameterID == null) && (value != null) && (value.GetType().Name == "ParameterID"))
            {
                m_parameterIDType = value.GetType();

                PropertyInfo[] properties = value.GetType().GetProperties();
                bool bPort = false;
                bool bNumber = false;
                bool bVirtual = false;
                bool bDiagnostic = false;
                int port = 0;
                int number = 0;
                bool virtualParam = false;
                bool diagnosticParam = false;

                foreach (PropertyInfo property in properties)
                {
                    if (property.PropertyType == typeof(int) && property.Name == "Port")
                    {
                        port = (int)property.GetValue(value, null);
                        bPort = true;
                    }
                    else if (property.PropertyType == typeof(int) && property.Name == "Number")
                    {
                        number = (int)property.GetValue(value, null);
                        bNumber = true;
                    }
                    else if (property.PropertyType == typeof(bool) && property.Name == "Virtual")
                    {
                        virtualParam = (bool)property.GetValue(value, null);
                        bVirtual = true;
                    }
                    else if (property.PropertyType == typeof(bool) && property.Name == "Diagnostic")
                    {
                        diagnosticParam = (bool)property.GetValue(value, null);
                        bDiagnostic = true;
                    }

                }

                // A local copy is made only when all four properties were found with the expected
                // types. Otherwise parameterID stays null and the call falls through to the base
                // converter.
                if (bDiagnostic)
                {
                    if (bNumber)
                    {
                        if (bPort)
                        {
                            if (bVirtual)
                            {
                                parameterID = new ParameterID(port, number, diagnosticParam,virtualParam);
                            }
                        }
                    }
                }
            }

            if (destinationType == typeof(string) && parameterID != null)
            {
                return ConvertToString(parameterID);
            }

            else if (destinationType == typeof(InstanceDescriptor) && parameterID != null)
            {
                ConstructorInfo constructor;
                if (m_parameterIDType != null)
                {
                    // The descriptor carries only Port, Number and Type, matched to an (int, int,
                    // ParameterType) constructor; Diagnostic and Virtual are not passed
                    // separately.
                    constructor = m_parameterIDType.GetConstructor(new Type[] { typeof(int), typeof(int), typeof(ParameterType) });
                }
                else
                {
                    constructor = typeof(ParameterID).GetConstructor(new Type[] { typeof(int), typeof(int), typeof(ParameterType) });
                }

                return new InstanceDescriptor(constructor, new object[] { parameterID.Port, parameterID.Number, parameterID.Type });
            }

            else
            {
                return base.ConvertTo(context, culture, value, destinationType);
            }
        }

        // The converter function to convert RadioParameter to String
        public string ConvertToString(ParameterID parameterID)
        {
            string strValue;

            ParameterType_TypeConverter typeConverter;

            // Example: port 3 and number 12 produce "3, #12, " followed by the ParameterType
            // member name.
            strValue = parameterID.Port.ToString()
                        + ", " + "#" + parameterID.Number.ToString()
                        + ", ";

            typeConverter = new ParameterType_TypeConverter();
            strValue += typeConverter.ConvertToString(parameterID.Type);

            return strValue;
        }

        // Receives data from a properties table, reconstructs the parameter object
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                // String sources are reported as unsupported here, though ConvertFrom still parses
                // a string when called directly.
                return false;
            }
            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string)
            {
                return ConvertFromString(value as string);
            }
            return base.ConvertFrom(context, culture, value);
        }

        public object ConvertFromString(string value)
        {
            string[] values;
            // Splitting on commas, spaces and '#' with empty entries removed turns ConvertToString
            // output into the port, the number and the words of the type name.
            values = value.Split(new Char[] { ',', ' ','#' }, StringSplitOptions.RemoveEmptyEntries);

            if (values.Length < 3)
            {
                // Fewer than three tokens means the port, number or type is absent.
                throw new Exception("Not Enough Information");
            }
            
            int port = int.Parse(values[0].Trim());
            int number = int.Parse(values[1].Trim());
            ParameterType parameterType;

            ParameterType_TypeConverter converter = new ParameterType_TypeConverter();
            string sType = "";
            // Tokens after the number are rejoined with single spaces, and the trailing space is
            // trimmed before the name is parsed.
            for (int i = 2; i < values.Length; i++)
            {
                sType = sType + values[i] + " ";
            }

            parameterType = converter.ConvertFromString(sType.Trim());

            ParameterID parameterID;

            // When ConvertTo has recorded a foreign ParameterID type, an instance of that type is
            // created instead and returned as object.
            if (m_parameterIDType != null)
            {
                return m_parameterIDType.InvokeMember(null, BindingFlags.CreateInstance, null, null, new object[] { port, number, parameterType });
            }

            parameterID = new ParameterID();
            parameterID = new ParameterID(port, number, parameterType);

            return parameterID;
        }

        // reconstructs the properties for displaying
        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            PropertyDescriptorCollection properties = base.GetProperties(context, value, attributes);
            // Port, Number, Diagnostic and Virtual are listed first in that order, and any other
            // sub-properties follow in the default order.
            return properties.Sort(new string[] { "Port", "Number", "Diagnostic", "Virtual" });
        }
    }

    #endregion

    #region RadioParameter_TypeConverter

    /// <summary>
    /// Converts ParameterType values to and from their enum member names.
    /// </summary>
    public sealed class ParameterType_TypeConverter : TypeConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                return true;
            }
            return base.CanConvertTo(context, destinationType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                return ConvertToString((ParameterType)value);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public string ConvertToString(ParameterType value)
        {
            // Enum.GetName gives the declared member name, or null when the value matches no
            // member.
            return Enum.GetName(typeof(ParameterType), value);
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                return false;
            }
            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string)
            {
                return ConvertFromString(value as string);
            }
            return base.ConvertFrom(context, culture, value);
        }

        public ParameterType ConvertFromString(string value)
        {
            // Enum.Parse is case-sensitive here and throws ArgumentException for a name that is
            // not a member.
            return (ParameterType)Enum.Parse(typeof(ParameterType), (string)value);
        }
    }

    #endregion

}
