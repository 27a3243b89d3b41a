/*
 * Pairs a display text with a value, and ToString returns the text, so anything that shows items
 * by ToString displays EnumText while EnumValue carries the value.
 */
namespace SylaTec
{
/// <summary>
/// Summary description for GenericParameterItem.
/// </summary>
public class GenericParameterItem<T,U> 
{
	public T EnumText;
	public U EnumValue;
	
	public GenericParameterItem(T enumText, U enumValue)     
	{   
		EnumText = enumText;
		EnumValue = enumValue; 
	}
                                
	public override string ToString()     
	{         
		return EnumText.ToString(); 
	}
}

}
