using System.Runtime.CompilerServices;
using System.Web.UI;

using Infragistics.WebUI.UltraWebGrid;

// The grid's built-in images, served to the page when no image of the grid's own is set.
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_blankImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_fixedHeaderOffImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_fixedHeaderOnImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_groupByImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_collapseImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_newRowImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_groupDownArrow, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_groupUpArrow, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_expandImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_sortAscending, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_sortDescending, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_currentRowImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_currentEditRowImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_unGroupByImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_filterImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_filterAppliedImage, "image/gif")]
[assembly: WebResource(ImageUrls.IMG_Path + ImageUrls.IMG_filterEqualsImage, "image/gif")]

// The tests read the resolved image URLs, which only the grid's rendering uses.
[assembly: InternalsVisibleTo("CSharp.Tests")]
