/*
 * An internal class with no members.
 */
namespace PriviZo.Platform.Android.AndroidProvider
{
    class SmsDBData
    {        
    }
}
