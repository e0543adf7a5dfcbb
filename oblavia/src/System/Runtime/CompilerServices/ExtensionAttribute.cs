/*
 * Declares the attribute the C# compiler places on extension methods, allowed only on methods.
 */
namespace System.Runtime.CompilerServices
{
    using System;

    [AttributeUsage(AttributeTargets.Method, Inherited=false, AllowMultiple=false)]
    public class ExtensionAttribute : Attribute
    {
    }
}
