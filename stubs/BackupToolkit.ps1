# Stand-in for the backup server's PowerShell toolkit, a host that is not rebuilt: the two cmdlets
# the program's VeeamZip.ps1 calls. The server's VMs are data: the names in the environment
# variable BACKUP_SERVER_VMS, separated by semicolons.

function Find-VBRViEntity {
    param([string]$Name)
    if (($env:BACKUP_SERVER_VMS -split ';') -contains $Name) {
        [pscustomobject]@{ Name = $Name }
    }
}

# Writes <VM name><date>.vbk into -Folder and prints the session as a table whose last columns
# are End Time and Result. A file name can't hold what a Windows path can't, so those characters
# of the VM name, and '%', become '_', the name the program looks for.
function Start-VBRZip {
    param($Entity, [string]$Folder, [int]$Compression, [string]$AutoDelete, [switch]$DisableQuiesce)
    $started = Get-Date
    $file = Join-Path $Folder (($Entity.Name -replace '[\\/:*?"<>|%]', '_') + $started.ToString('yyyy-MM-ddTHHmmss') + '.vbk')
    Set-Content -Path $file -Value "Backup of $($Entity.Name), compression $Compression, auto delete $AutoDelete, quiesce disabled $DisableQuiesce"
    [pscustomobject]@{
        'Job Name'      = "$($Entity.Name) zip"
        'Job Type'      = 'Backup'
        'Creation Time' = $started.ToString('MM/dd/yyyy HH:mm:ss')
        'End Time'      = (Get-Date).ToString('MM/dd/yyyy HH:mm:ss')
        'Result'        = 'Success'
    } | Format-Table -AutoSize | Out-String -Width 250
}
