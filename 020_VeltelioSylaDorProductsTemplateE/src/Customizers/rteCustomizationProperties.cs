/*
 * An empty abstract base class with only a public parameterless constructor.
 */
namespace Veltelio.SylaDor.Products.TemplateEditor.Customizers 
{ 
    abstract class rteCustomizationProperties 
    { 
        public rteCustomizationProperties() 
        { 
        } 
    } 
}
