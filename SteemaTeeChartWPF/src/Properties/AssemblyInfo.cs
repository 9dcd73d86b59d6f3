/*
 * Tells WPF that the default styles of this library's controls (Themes/Generic.xaml) are in this
 * assembly.
 */
using System.Windows;

[assembly: ThemeInfo(ResourceDictionaryLocation.None, ResourceDictionaryLocation.SourceAssembly)]
