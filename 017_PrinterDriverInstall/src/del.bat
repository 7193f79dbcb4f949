REM Placeholder of the driver vendor's clean-up batch; the uninstall appends its lines to the copy in the setup folder.
