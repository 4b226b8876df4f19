// Start-up script of the app stylist's WebDataGrid preview. The preview's controls name this
// function as their client Initialize handler; the preview needs nothing more of it.
function WebDataGrid1_Init(sender, eventArgs)
{
}
