/*
 * Defines a string attached property for a RichTextBox that names an RTF file relative to the
 * executing assembly's folder; each change of the value reloads the box's Document from that file.
 * A blank or whitespace value replaces the content with an empty FlowDocument. Any failure while
 * opening or parsing the file shows the exception text as the document instead of throwing.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace SecurityManager.MBA.Infrastructure
{
    public static class RtfDocumentPropertyHelper
    {
        public static readonly DependencyProperty RtfDocumentProperty =
            DependencyProperty.RegisterAttached(
                "RtfDocument", typeof(string), typeof(RtfDocumentPropertyHelper),
                new PropertyMetadata(null, (obj, e) =>
                {
                    // The cast throws if the property is attached to anything other than a
                    // RichTextBox.
                    RichTextBox richTextBox = (RichTextBox)obj;
                    var assemblyDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);

                    if (string.IsNullOrWhiteSpace((string)e.NewValue))
                    {
                        richTextBox.Document = new FlowDocument();
                        return;
                    }

                    try
                    {
                        using (FileStream reader = File.Open(Path.Combine(assemblyDirectory, (string)e.NewValue), FileMode.Open, FileAccess.Read, FileShare.Read))
                        {
                            var document = new FlowDocument();
                            var range = new TextRange(document.ContentStart, document.ContentEnd);
                            // The file loads into a fresh document that is assigned only after
                            // Load succeeds, so a parse failure goes to the catch and never leaves
                            // a partly loaded document in the box.
                            range.Load(reader, DataFormats.Rtf);
                            richTextBox.Document = document;
                        }
                    }
                    catch (Exception ex)
                    {
                        richTextBox.Document = new FlowDocument(
                            new Paragraph(new Run(ex.ToString())));
                    }
                }));

        public static string GetRtfDocumentProperty(DependencyObject obj)
        {
            return (string)obj.GetValue(RtfDocumentProperty);
        }

        public static void SetRtfDocumentProperty(DependencyObject obj, string value)
        {
            obj.SetValue(RtfDocumentProperty, value);

        }
    }
}
