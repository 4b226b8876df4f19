// Start-up script of the app stylist's WebDataTree preview. The preview's controls name this
// function as their client Initialize handler; the preview needs nothing more of it.
function WebDataTree1_Init(sender, eventArgs)
{
}
