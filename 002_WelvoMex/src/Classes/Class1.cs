/*
 * Declares an empty internal class that has no fields, members or behavior.
 */
namespace WelvoMex.Classes
{
    class Class1
    {
    }
}
